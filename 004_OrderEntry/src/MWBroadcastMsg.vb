' Holds one market-watch quote as string fields indexed by BROADCAST_MSG, built from a delimited
' line or from an array. Building it derives a lookup key from the Token, Market and Exchange
' fields. The shared GetKey, GetMarket and GetToken helpers build and take apart that same key
' without needing an instance. Later feeds merge in through UpdateBroadcastMessage, which
' overwrites only non-blank fields and never rebuilds the key.
Option Strict On


Public Class MWBroadcastMsg
    ''' <summary>
    ''' Field positions in a split message. Exchange, Market and Token sit at 2, 3 and 4 and feed
    ''' the key, so a message needs at least five fields.
    ''' </summary>
    Public Enum BROADCAST_MSG
        MessageIdentifier = 0
        LogTime
        Exchange
        Market
        Token
        NseToken
        BseToken
        VolumeTradedToday
        LastTradePrice
        NetChangeIndicator
        NetChange
        NetChangePercentage
        LastTradeQuantity
        LastTradeTime
        AverageTradePrice
        BuyQuantity
        BuyPrice
        TotalBuyQuantity
        SellQuantity
        SellPrice
        TotalSellQuantity
        ClosePrice
        OpenPrice
        HighPrice
        LowPrice
        YearlyLow
        YearlyHigh
        ValueTradedToday
        NumberOfTradesToday
        UpperCircuit
        LowerCircuit
        BuyExchange
        SellExchange
        AbsoluteLTPDiff
        PercentageLTPDiff
        SecurityKey
    End Enum
    ''' <summary>
    ''' Used as a ReDim upper bound, so an empty quote gets 37 slots, 0 to 36, enough for every
    ''' position up to SecurityKey at 35.
    ''' </summary>
    Public Shared SIZE_OF_BROADCAST_MESSAGE As Integer = 36
    Public Property BroadcastMessageArray() As String()
        Get
            Return (mstrBroadcastMessage)
        End Get
        Set(ByVal value As String())
            mstrBroadcastMessage = value
        End Set
    End Property
    Public ReadOnly Property BroadcastMessageString() As String
        Get
            Try
                If mstrBroadcastMessage IsNot Nothing AndAlso mstrBroadcastMessage.Length > 0 Then
                    ' Joins with a literal pipe rather than with COLUMNSEPARATOR, and returns an
                    ' empty string when no fields are held.
                    Return String.Join("|", mstrBroadcastMessage)
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public ReadOnly Property Key() As String
        Get
            Return mstrKey
        End Get
    End Property
    Private mstrBroadcastMessage() As String
    Private mstrKey As String

    Public Sub New()
        ' Gives blank slots and an empty key, whereas the Nothing-input paths below leave the key
        ' unassigned.
        ReDim mstrBroadcastMessage(SIZE_OF_BROADCAST_MESSAGE)
        mstrKey = ""
    End Sub
    Public Sub New(ByVal pstrBroadcastMessage As String)
        SetBroadcastMessage(pstrBroadcastMessage)
    End Sub
    Public Sub New(ByVal pstrBroadcastMessage() As String)
        SetBroadcastMessage(pstrBroadcastMessage)
    End Sub
    Private Sub SetBroadcastMessage(ByVal pstrBroadcastMessage As String)
        If Not pstrBroadcastMessage Is Nothing Then
            ' Only the first character of COLUMNSEPARATOR serves as the delimiter.
            SetBroadcastMessage(pstrBroadcastMessage.Split(CChar(Constants.StockConstants.COLUMNSEPARATOR)))
        Else
            ReDim mstrBroadcastMessage(SIZE_OF_BROADCAST_MESSAGE)
        End If
    End Sub

    Private Sub SetBroadcastMessage(ByVal pstrBroadcastMessage() As String)
        If Not pstrBroadcastMessage Is Nothing Then
            ' The caller's array is kept by reference, not copied, so later writes to it show in
            ' this quote. Indexing Token throws when the array has fewer than five elements.
            mstrBroadcastMessage = pstrBroadcastMessage
            mstrKey = GetKey(mstrBroadcastMessage(BROADCAST_MSG.Token), mstrBroadcastMessage(BROADCAST_MSG.Market), mstrBroadcastMessage(BROADCAST_MSG.Exchange))
        Else
            ReDim mstrBroadcastMessage(SIZE_OF_BROADCAST_MESSAGE)
        End If
    End Sub
    Public Sub UpdateBroadcastMessage(ByVal pstrBroadcastMessage As String)
        UpdateBroadcastMessage(pstrBroadcastMessage.Split(CChar(Constants.StockConstants.COLUMNSEPARATOR)))
    End Sub
    Public Sub UpdateBroadcastMessage(ByVal pstrBroadcastMessage() As String)
        If Not pstrBroadcastMessage Is Nothing AndAlso pstrBroadcastMessage.Length > 0 Then
            ' Starting at 1 protects MessageIdentifier at 0. For an update split into A, B, C,
            ' blank, 9, only positions 1, 2 and 4 change, because blank values are dropped. Token,
            ' Market or Exchange may change here without the key following.
            For intCnt As Integer = 1 To pstrBroadcastMessage.Length - 1
                UpdateBroadcastMessageValue(intCnt, pstrBroadcastMessage(intCnt).Trim.ToString)
            Next
        End If
    End Sub
    Public Sub UpdateBroadcastMessageValue(ByVal pintPosition As Integer, ByVal pstrValue As String)
        If pstrValue IsNot Nothing AndAlso _
        pstrValue.Trim.Length > 0 AndAlso _
        mstrBroadcastMessage IsNot Nothing AndAlso _
        mstrBroadcastMessage.Length > 0 AndAlso _
        pintPosition < mstrBroadcastMessage.Length Then
            mstrBroadcastMessage(pintPosition) = pstrValue
        End If
    End Sub
    Public Shared Function GetKey(ByVal pstrBroadcastMsg As String) As String
        Try
            Dim arrBroadcastMessage() As String = pstrBroadcastMsg.Split(CChar(Constants.StockConstants.COLUMNSEPARATOR))
            Return GetKey(arrBroadcastMessage(BROADCAST_MSG.Token), arrBroadcastMessage(BROADCAST_MSG.Market), arrBroadcastMessage(BROADCAST_MSG.Exchange))
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Shared Function GetKey(ByVal pstrBroadcastMsg() As String) As String
        Try
            Return GetKey(pstrBroadcastMsg(BROADCAST_MSG.Token), pstrBroadcastMsg(BROADCAST_MSG.Market), pstrBroadcastMsg(BROADCAST_MSG.Exchange))
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Shared Function GetKey(ByVal pstrToken As String, ByVal pstrMarket As String, ByVal pstrExchange As String) As String
        Try
            ' For Token T, Market M and Exchange E this gives "||M||T||E", and GetMarket and
            ' GetToken depend on that exact layout.
            Return "||" & pstrMarket & "||" & pstrToken & "||" & pstrExchange
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Shared Function GetMarket(ByVal pstrKey As String) As String
        If pstrKey.Trim.Length > 0 Then
            ' Splitting "||M||T||E" on a pipe yields empty, empty, M, empty, T, empty, E, so index
            ' 2 is the market and index 4, in GetToken, is the token.
            Dim arrKeyParts() As String = pstrKey.Split(CChar("|"))
            Return arrKeyParts(2).Trim.ToString
        End If
        Return ""
    End Function
    Public Shared Function GetToken(ByVal pstrKey As String) As String
        If pstrKey.Trim.Length > 0 Then
            Dim arrKeyParts() As String = pstrKey.Split(CChar("|"))
            Return arrKeyParts(4).Trim.ToString
        End If
        Return ""
    End Function
End Class
