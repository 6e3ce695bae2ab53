' The rest of frmChartsExe: BroadCastMsgArrived, called by BroadCastPump for each queued broadcast.
' It turns the price ticks the main program relays into the bar of the
' current interval and hands that bar to the chart window of the tick's key through UpdateChart.
Partial Public Class frmChartsExe

    ' Per chart key: the bar being built from live ticks, and the day's traded volume when it began.
    Private mobjLiveBars As New Hashtable
    Private mobjLiveBarStartVolume As New Hashtable
    Private Delegate Sub delUpdateChart(ByVal pobjBarData As Object)

    Public Sub BroadCastMsgArrived(ByVal pstrMessage As String)
        ' One read of the socket may carry several ticks, one a line.
        For Each lstrTick As String In pstrMessage.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Try
                Dim lobjRecord As New RecordSplitter.RecordHelper(lstrTick)
                Dim lstrKey As String = lobjRecord.getField(0, BroadCastPosition.TOKEN) & "^" & lobjRecord.getField(0, BroadCastPosition.EXCHANGE) & "^" & lobjRecord.getField(0, BroadCastPosition.MARKET)
                If gobjChartsColl Is Nothing OrElse Not gobjChartsColl.ContainsKey(lstrKey) Then Continue For
                Dim lobjChart As frmChart = CType(gobjChartsColl.Item(lstrKey), frmChart)
                ' Live ticks extend only the intraday chart.
                If lobjChart.getsetChartType <> 0 Then Continue For

                Dim ldblLtp As Double = CDbl(lobjRecord.getField(0, BroadCastPosition.LASTTRADEPRICE))
                Dim ldblVolume As Double = CDbl(lobjRecord.getField(0, BroadCastPosition.VOLUMETRADEDTODAY))
                Dim ldtTime As Date
                If Not Date.TryParse(lobjRecord.getField(0, BroadCastPosition.Time), ldtTime) Then ldtTime = Now
                If ldblLtp <= 0 Then Continue For

                Dim lobjBar As BarData
                Dim lblnNewBar As Boolean = Not mobjLiveBars.ContainsKey(lstrKey)
                If Not lblnNewBar Then
                    lobjBar = CType(mobjLiveBars.Item(lstrKey), BarData)
                    Dim lobjSpan As TimeSpan = LiveBarSpan()
                    lblnNewBar = lobjSpan.Ticks = 0 OrElse ldtTime.Subtract(lobjBar.jDateVal) >= lobjSpan
                End If
                If lblnNewBar Then
                    ' The bar keeps its first tick's time, so later ticks of the interval edit it.
                    lobjBar = New BarData
                    lobjBar.jDateVal = ldtTime
                    lobjBar.OpenPrice = ldblLtp
                    lobjBar.HighPrice = ldblLtp
                    lobjBar.LowPrice = ldblLtp
                    mobjLiveBarStartVolume.Item(lstrKey) = ldblVolume
                End If
                lobjBar.HighPrice = Math.Max(lobjBar.HighPrice, ldblLtp)
                lobjBar.LowPrice = Math.Min(lobjBar.LowPrice, ldblLtp)
                lobjBar.ClosePrice = ldblLtp
                lobjBar.Ltp = ldblLtp
                ' As in CalculateValues: the bar's volume is the growth of the day's traded volume.
                lobjBar.Volume = Math.Max(0, ldblVolume - CDbl(mobjLiveBarStartVolume.Item(lstrKey)))
                mobjLiveBars.Item(lstrKey) = lobjBar

                lobjChart.BeginInvoke(New delUpdateChart(AddressOf lobjChart.UpdateChart), New Object() {lobjBar})
            Catch ex As Exception
                Trace.WriteLine("Error in BroadCastMsgArrived " & ex.Message)
            End Try
        Next
    End Sub

    ' The length of a bar for the interval picked in CboIntraData, as dividedata reads it.
    Private Function LiveBarSpan() As TimeSpan
        Select Case CboIntraData.SelectedIndex
            Case 1 : Return New TimeSpan(0, 5, 0)
            Case 2 : Return New TimeSpan(0, 15, 0)
            Case 3 : Return New TimeSpan(0, 30, 0)
            Case 4 : Return New TimeSpan(0, 60, 0)
            Case 5 : Return New TimeSpan(0, CType(txtCustomIntraDiv.Text, Short), 0)
            Case 6 : Return TimeSpan.Zero
            Case Else : Return New TimeSpan(0, 1, 0)
        End Select
    End Function

End Class
