' Keeps one merged quote per instrument in a Hashtable keyed by the quote's own
' Token/Market/Exchange key. Every Add path ends in Add(key, object), which either stores a new
' quote or merges its non-blank fields into the quote already held under that key. Readers fetch a
' quote by exact key, or fetch the BSE and NSE quotes of one instrument together by rebuilding the
' key for each exchange. The Add, Remove and Get methods catch any exception and return False
' instead.
Option Strict On

Public Class MWBroadcastMsgColl
    ''' <summary>
    ''' Maps a key string to its MWBroadcastMsg, and each stored instance is updated in place by
    ''' later Adds.
    ''' </summary>
    Private mobjMWBroadcastMsgColl As New Hashtable
    Public Function Add(ByVal pstrKey As String, ByVal pobjMWBroadcastMsg As MWBroadcastMsg) As Boolean
        Try
            If mobjMWBroadcastMsgColl IsNot Nothing Then
                ' A caller key that differs from the quote's own key, ignoring surrounding spaces,
                ' is replaced by the quote's key.
                If pstrKey.Trim.ToString <> pobjMWBroadcastMsg.Key Then
                    pstrKey = pobjMWBroadcastMsg.Key
                End If
                If mobjMWBroadcastMsgColl.ContainsKey(pstrKey) Then
                    ' An existing quote absorbs the incoming fields from position 1 on, skipping
                    ' blanks. The incoming object itself is not stored, so later changes to it do
                    ' not reach the collection.
                    With DirectCast(mobjMWBroadcastMsgColl(pstrKey), MWBroadcastMsg)
                        .UpdateBroadcastMessage(pobjMWBroadcastMsg.BroadcastMessageArray)
                    End With
                Else
                    mobjMWBroadcastMsgColl.Add(pstrKey, pobjMWBroadcastMsg)
                End If
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function Add(ByVal pstrBroadcastMsg() As String) As Boolean
        Try
            If pstrBroadcastMsg IsNot Nothing AndAlso pstrBroadcastMsg.Length > 0 Then
                ' Building the quote computes its key, so an array with fewer than five fields
                ' throws and the call ends as False.
                Dim objMWBroadcastMsg As New MWBroadcastMsg(pstrBroadcastMsg)
                Add(objMWBroadcastMsg.Key, objMWBroadcastMsg)
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function Add(ByVal pstrBroadcastMsg As String) As Boolean
        Try
            Return Add(pstrBroadcastMsg.Split(CChar(Constants.StockConstants.COLUMNSEPARATOR)))
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function Remove(ByVal pstrKey As String) As Boolean
        Try
            If mobjMWBroadcastMsgColl IsNot Nothing AndAlso mobjMWBroadcastMsgColl.Count > 0 AndAlso mobjMWBroadcastMsgColl.ContainsKey(pstrKey) Then
                mobjMWBroadcastMsgColl.Remove(pstrKey)
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function GetBroadcastMessages(ByVal pstrKey As String, ByRef pstrReturnValues() As String) As Boolean
        Try
            If mobjMWBroadcastMsgColl IsNot Nothing AndAlso mobjMWBroadcastMsgColl.Count > 0 Then
                Dim intCnt As Integer = 0
                Dim pstrTempCollection As Hashtable = Nothing
                intCnt = 0
                ' The Hashtable overload gathers the BSE and NSE quotes for the key's token and
                ' market, and this overload flattens them into pipe-joined strings. When nothing
                ' is found, the array argument is left as passed in and False is returned.
                If GetBroadcastMessages(pstrKey, pstrTempCollection) AndAlso pstrTempCollection IsNot Nothing AndAlso pstrTempCollection.Count > 0 Then
                    ' ReDim takes the upper bound, so it is given the count less one and the array
                    ' holds exactly the quotes found. The order follows the Hashtable and
                    ' is not fixed.
                    ReDim pstrReturnValues(pstrTempCollection.Count - 1)
                    For Each objMWBroadcastMsg As MWBroadcastMsg In pstrTempCollection.Values
                        pstrReturnValues(intCnt) = objMWBroadcastMsg.BroadcastMessageString
                        intCnt += 1
                    Next
                    If intCnt > 0 Then
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function GetBroadcastMessages(ByVal pstrKey As String, ByRef pstrReturnValues As Hashtable) As Boolean
        Try
            If mobjMWBroadcastMsgColl IsNot Nothing AndAlso mobjMWBroadcastMsgColl.Count > 0 Then
                Dim objMWBroadcastMsg As MWBroadcastMsg
                ' Only the token and market are read from the key and its exchange part is
                ' ignored. So "||M||T||X" looks up "||M||T||" plus the BSE value, then the same
                ' with the NSE value.
                Dim lstrToken As String = MWBroadcastMsg.GetToken(pstrKey)
                Dim lstrMarket As String = MWBroadcastMsg.GetMarket(pstrKey)
                Dim lstrCurrentKey As String = MWBroadcastMsg.GetKey(lstrToken, lstrMarket, Constants.General.EX_BSE_VALUE)
                ' Hashtable.Item returns Nothing for a missing key rather than throwing, so an
                ' absent exchange is simply skipped.
                objMWBroadcastMsg = DirectCast(mobjMWBroadcastMsgColl.Item(lstrCurrentKey), MWBroadcastMsg)
                If Not objMWBroadcastMsg Is Nothing Then
                    If pstrReturnValues Is Nothing Then
                        pstrReturnValues = New Hashtable
                    End If
                    ' Adding a key that the passed-in table already holds throws, which ends the
                    ' call as False.
                    pstrReturnValues.Add(lstrCurrentKey, objMWBroadcastMsg)
                End If
                objMWBroadcastMsg = Nothing
                lstrCurrentKey = MWBroadcastMsg.GetKey(lstrToken, lstrMarket, Constants.General.EX_NSE_VALUE)
                objMWBroadcastMsg = DirectCast(mobjMWBroadcastMsgColl.Item(lstrCurrentKey), MWBroadcastMsg)
                If Not objMWBroadcastMsg Is Nothing Then
                    If pstrReturnValues Is Nothing Then
                        pstrReturnValues = New Hashtable
                    End If
                    pstrReturnValues.Add(lstrCurrentKey, objMWBroadcastMsg)
                End If
                objMWBroadcastMsg = Nothing
                ' True means the collection was searched, not that anything was found. Callers
                ' must check the table itself, as the array overload does.
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function GetBroadcastMessage(ByVal pstrKey As String, ByRef pstrReturnValue As String) As Boolean
        Try
            If mobjMWBroadcastMsgColl IsNot Nothing AndAlso mobjMWBroadcastMsgColl.Count > 0 AndAlso mobjMWBroadcastMsgColl.ContainsKey(pstrKey) Then
                Dim objMWBroadcastMsg As MWBroadcastMsg = DirectCast(mobjMWBroadcastMsgColl.Item(pstrKey), MWBroadcastMsg)
                If objMWBroadcastMsg IsNot Nothing Then
                    pstrReturnValue = objMWBroadcastMsg.BroadcastMessageString
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function GetBroadcastMessage(ByVal pstrKey As String, ByRef pobjReturnValue As MWBroadcastMsg) As Boolean
        Try
            If mobjMWBroadcastMsgColl IsNot Nothing AndAlso mobjMWBroadcastMsgColl.Count > 0 AndAlso mobjMWBroadcastMsgColl.ContainsKey(pstrKey) Then
                ' Hands back the stored instance itself, so changes made through it alter the
                ' quote held in the collection.
                pobjReturnValue = DirectCast(mobjMWBroadcastMsgColl.Item(pstrKey), MWBroadcastMsg)
                If pobjReturnValue IsNot Nothing Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public ReadOnly Property Count() As Integer
        Get
            Return mobjMWBroadcastMsgColl.Count
        End Get
    End Property
    Public ReadOnly Property Keys() As ICollection
        Get
            Return (mobjMWBroadcastMsgColl.Keys)
        End Get
    End Property
    Public Function ContainsKey(ByVal pstrKey As String) As Boolean
        Return mobjMWBroadcastMsgColl IsNot Nothing AndAlso mobjMWBroadcastMsgColl.ContainsKey(pstrKey)
    End Function
    Default Public ReadOnly Property Item(ByVal pstrKey As String) As String
        Get
            ' A missing key yields Nothing from the Hashtable, which gives an empty string here.
            Dim objMWBroadcastMsg As MWBroadcastMsg = DirectCast(mobjMWBroadcastMsgColl.Item(pstrKey), MWBroadcastMsg)
            If objMWBroadcastMsg IsNot Nothing Then
                Return (objMWBroadcastMsg.BroadcastMessageString)
            End If
            Return ""
        End Get
    End Property

End Class
