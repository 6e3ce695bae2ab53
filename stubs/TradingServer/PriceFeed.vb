' Stand-in trading server: moves prices and index values and has them published.
''' <summary>
''' Every TickInterval milliseconds each instrument moves by a random step of at most MaxTicks
''' ticks (parameters.txt MAXTICKS, default 3; about a third of them stay put), bounded by its
''' circuit band; each index moves by at most 0.1%. The moved ones go to SocketServer.Publish.
''' </summary>
Public Class PriceFeed
    Private ReadOnly mobjStore As DataStore
    Private ReadOnly mobjSockets As SocketServer
    Private ReadOnly mobjRandom As Random
    Private ReadOnly mintInterval As Integer
    Private ReadOnly mintMaxTicks As Integer
    Private mobjTimer As Timer
    ''' <summary>Raised after each move, under Store.SyncRoot, with the instruments that traded (resting orders are checked here).</summary>
    Public Event Moved(ByVal pobjMoved As List(Of Instrument))

    Public Sub New(ByVal pobjStore As DataStore, ByVal pobjSockets As SocketServer, ByVal pintInterval As Integer, ByVal pintSeed As Integer)
        mobjStore = pobjStore
        mobjSockets = pobjSockets
        mintInterval = Math.Max(50, pintInterval)
        mobjRandom = If(pintSeed = 0, New Random(), New Random(pintSeed))
        mintMaxTicks = CInt(pobjStore.Parameter("MAXTICKS", "3"))
        Dim lintDays As Integer = CInt(pobjStore.Parameter("HISTORYDAYS", "60"))
        SyncLock pobjStore.SyncRoot
            For Each lobjInstrument As Instrument In pobjStore.Instruments.Values
                lobjInstrument.BackFill(mobjRandom, mintMaxTicks, lintDays)
            Next
        End SyncLock
    End Sub

    Public Sub Start()
        mobjTimer = New Timer(AddressOf OnTick, Nothing, mintInterval, mintInterval)
    End Sub

    Public Sub [Stop]()
        If mobjTimer IsNot Nothing Then mobjTimer.Dispose()
        mobjTimer = Nothing
    End Sub

    Private Sub OnTick(ByVal pobjState As Object)
        Try
            Me.Step()
        Catch ex As Exception
            Console.WriteLine("TradingServer: price move failed " & ex.Message)
        End Try
    End Sub

    ''' <summary>One move of every price; returns the instruments that traded.</summary>
    Public Function [Step]() As List(Of Instrument)
        Dim lobjMoved As New List(Of Instrument)
        Dim lobjMovedIndices As New List(Of MarketIndex)
        SyncLock mobjStore.SyncRoot
            For Each lobjInstrument As Instrument In mobjStore.Instruments.Values
                If mobjRandom.Next(3) = 0 Then Continue For
                lobjInstrument.Move(mobjRandom.Next(-mintMaxTicks, mintMaxTicks + 1), mobjRandom.Next(1, 20))
                lobjMoved.Add(lobjInstrument)
            Next
            For Each lobjIndex As MarketIndex In mobjStore.Indices
                lobjIndex.Move(CDec(mobjRandom.Next(-10, 11)) / 10000D)
                lobjMovedIndices.Add(lobjIndex)
            Next
            mobjSockets.Publish(lobjMoved, lobjMovedIndices)
            RaiseEvent Moved(lobjMoved)
        End SyncLock
        Return lobjMoved
    End Function
End Class
