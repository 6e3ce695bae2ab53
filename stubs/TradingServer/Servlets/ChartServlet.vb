' Stand-in trading server: /DataForFinChart, the chart data servlet Chart.exe (008_Chart) calls.
''' <summary>
''' Answers from the prices the server holds: the day's ticks of an instrument (ChartType I) and its
''' past daily bars (ChartType H), in the layout frmChartsExe.RefreshChart and LDB.ConvertDataForFile
''' parse: record 0 status (1... = nothing new), record 1 the row count N, then N rows, each record
''' ended by "~".
'''   I: Token = tok^ex^mkt, MaxID = highest tick id the chart holds; rows ID|INTRATOKEN|INTRADATE|INTRAVOLUME|INTRALTP
'''      (INTRAVOLUME is the day's traded volume after the tick).
'''   H: Token = tok^ex^mkt|dd/MM/yyyy|...~ (the missing weekdays of each instrument);
'''      rows ID|HISTTOKEN|HISTDATE|HISTOPEN|HISTHIGH|HISTLOW|HISTCLOSE|HISTVOLUME
''' </summary>
Public NotInheritable Class ChartServlet
    Private Shared ReadOnly Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Private Sub New()
    End Sub

    Public Shared Sub Register(ByVal pobjRegistry As ServletRegistry)
        pobjRegistry.Register("/DataForFinChart", AddressOf DataForFinChart)
    End Sub

    Public Shared Function DataForFinChart(ByVal r As ServletRequest) As String
        Dim lobjRows As New List(Of String)
        SyncLock r.Store.SyncRoot
            If r("ChartType").Trim().ToUpperInvariant() = "H" Then
                For Each lstrBlock As String In r("Token").Split("~"c)
                    Dim lstrParts() As String = lstrBlock.Split("|"c)
                    Dim lobjInstrument As Instrument = r.Store.FindInstrument(lstrParts(0).Trim())
                    If lobjInstrument Is Nothing Then Continue For
                    For i As Integer = 1 To lstrParts.Length - 1
                        Dim ldtDay As Date
                        If Not Date.TryParseExact(lstrParts(i).Trim(), "dd/MM/yyyy", Invariant, Globalization.DateTimeStyles.None, ldtDay) Then Continue For
                        For Each lobjBar As DailyBar In lobjInstrument.DailyBars
                            If lobjBar.Date.Date <> ldtDay Then Continue For
                            lobjRows.Add(String.Join("|", {CStr(lobjRows.Count + 1), lobjInstrument.Key, ldtDay.ToString("dd/MM/yyyy", Invariant),
                                N(lobjBar.Open), N(lobjBar.High), N(lobjBar.Low), N(lobjBar.Close), CStr(lobjBar.Volume)}))
                        Next
                    Next
                Next
            Else
                Dim lobjInstrument As Instrument = r.Store.FindInstrument(r("Token").Split("|"c)(0).Trim())
                If lobjInstrument Is Nothing Then Return "1|No such instrument " & r("Token") & "~0~"
                Dim llngMaxId As Long
                Long.TryParse(r("MaxID").Trim(), llngMaxId)
                For Each lobjTick As PriceTick In lobjInstrument.Ticks
                    If lobjTick.Id <= llngMaxId Then Continue For
                    lobjRows.Add(String.Join("|", {CStr(lobjTick.Id), lobjInstrument.Key, lobjTick.Time.ToString("dd/MM/yyyy HH:mm:ss", Invariant),
                        CStr(lobjTick.Volume), N(lobjTick.Price)}))
                Next
            End If
        End SyncLock
        If lobjRows.Count = 0 Then Return "1|No new data~0~"
        Return "0|" & lobjRows.Count & " records~" & lobjRows.Count & "~" & String.Join("~", lobjRows) & "~"
    End Function

    Private Shared Function N(ByVal pdecValue As Decimal) As String
        Return pdecValue.ToString("0.00##", Invariant)
    End Function
End Class
