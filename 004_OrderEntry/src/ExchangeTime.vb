''' <summary>
''' Shows, for each exchange, a running clock plus countdowns to its trading start and end, as one
''' row of three labels per exchange. StartTimeDisplay adds a row, or moves an existing row's clock
''' forward. It stores three times per exchange in gExchange, keyed by the exchange name and by its
''' START and END prefixed names, which are also the names of the labels. Once a row exists the
''' timer runs, and each tick advances every clock label by one second, writes it back to gExchange,
''' and recomputes the start and end labels from those stored times. Calls from other threads are
''' first passed to the UI thread.
''' </summary>
Public Class ExchangeTime

    Public gStartTime As Date = Nothing
    ''' <summary>
    ''' Keyed by label name, so a label's Name finds its time: the bare exchange name holds the
    ''' clock, and the START and END prefixed names hold the session bounds.
    ''' </summary>
    Private gExchange As Hashtable = New Hashtable
    ''' <summary>
    ''' Stays False until the first StartTimeDisplay call, so ticks before any row exists change
    ''' nothing.
    ''' </summary>
    Private mblnControlsAdded As Boolean

    ''' <summary>
    ''' Same signature as StartTimeDisplay, so a call from another thread can be queued to the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub del_StartTimeDisplay(ByVal pExchange As String, ByVal pStartTime As Date, _
                                              ByVal pExchangeTradingStartTime As Date, ByVal pExchangeTradingEndTime As Date)

    Public Sub ActivateTimer(ByVal pblnActivate As Boolean)
        ctlTimer.Enabled = pblnActivate
    End Sub

    Private Sub ctlTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlTimer.Tick
        Dim lstrTime As String
        Dim llngDiffTime As Long
        Dim lctlPanel As Control
        Try
            If mblnControlsAdded Then

                For Each lctlPanel In PnlTime.Controls

                    If TypeOf (lctlPanel) Is Panel Then

                        For Each lctlLabel As Control In lctlPanel.Controls

                            If TypeOf (lctlLabel) Is System.Windows.Forms.Label Then

                                If lctlLabel.Name.StartsWith("START") Then
                                    ' Substring(5) strips START to get the exchange key, and the
                                    ' difference is the number of seconds from the clock to the
                                    ' trading start.
                                    llngDiffTime = DateDiff(DateInterval.Second, _
                                                            CType(gExchange.Item(lctlLabel.Name.Substring(5)), DateTime), _
                                                            CType(gExchange.Item(lctlLabel.Name), DateTime))

                                    ' After the session has ended, the countdown targets the next
                                    ' day's start by putting the clock on one fixed date and the
                                    ' start on the following date. For example, clock 16:00, start
                                    ' 09:15 and end 15:30 give 62100 seconds, shown as 17:15:00.
                                    If CType(gExchange.Item("END" & lctlLabel.Name.Substring(5)), DateTime) < CType(gExchange.Item(lctlLabel.Name.Substring(5)), DateTime) Then
                                        lctlLabel.Text = TimeString(DateDiff(DateInterval.Second, _
                                                                             CType("jan 01 2011 " + gExchange.Item(lctlLabel.Name.Substring(5)), DateTime), _
                                                                             CType("jan 02 2011 " + gExchange.Item("START" & lctlLabel.Name.Substring(5)), DateTime)), False)
                                    Else
                                        ' Before the start the remaining time shows: clock 09:00
                                        ' against start 09:15 gives 900 seconds, shown as
                                        ' 00:15:00. Once the clock passes the start, the label
                                        ' reads STARTED.
                                        If llngDiffTime >= 0 Then
                                            lctlLabel.Text = TimeString(llngDiffTime)
                                        Else
                                            lctlLabel.Text = "STARTED"
                                        End If
                                    End If
                                ElseIf lctlLabel.Name.StartsWith("END") Then
                                    ' Seconds from the clock to the trading end, with Substring(3)
                                    ' stripping END to get the exchange key.
                                    llngDiffTime = DateDiff(DateInterval.Second, _
                                                            CType(gExchange.Item(lctlLabel.Name.Substring(3)), DateTime), _
                                                            CType(gExchange.Item(lctlLabel.Name), DateTime))
                                    ' Counts down only while the session is open, meaning the end
                                    ' is not yet reached and the start has already passed. At
                                    ' 09:00 with start 09:15 the second test gives 900, which is
                                    ' not below zero, so the label reads CLOSED before the session
                                    ' as well as after it.
                                    If llngDiffTime >= 0 AndAlso DateDiff(DateInterval.Second, _
                                                            CType(gExchange.Item(lctlLabel.Name.Substring(3)), DateTime), _
                                                            CType(gExchange.Item("START" & lctlLabel.Name.Substring(3)), DateTime)) < 0 Then
                                        lctlLabel.Text = TimeString(llngDiffTime)
                                    Else
                                        lctlLabel.Text = "CLOSED"
                                    End If
                                Else
                                    ' This is the name label, whose Tag holds its clock and gains
                                    ' one second per tick. It was added to the panel first, so it
                                    ' is updated before the START and END labels read the clock in
                                    ' the same pass.
                                    lctlLabel.Tag = DateAdd(DateInterval.Second, 1, lctlLabel.Tag)
                                    If lctlLabel.Name.Contains("Commodities") Then
                                        lctlLabel.Text = lctlLabel.Name.Replace("Commodities", "Com") & ":" + lctlLabel.Tag.ToLongTimeString
                                    Else
                                        lctlLabel.Text = lctlLabel.Name & ":" + lctlLabel.Tag.ToLongTimeString
                                    End If
                                    ' Writing the clock back is what lets the START and END
                                    ' branches, and later comparisons in StartTimeDisplay, see the
                                    ' advanced time.
                                    gExchange.Item(lctlLabel.Name) = lctlLabel.Tag
                                End If
                            End If
                        Next

                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure ends this tick's pass over the remaining labels, and the next tick
            ' starts over.
            Trace.WriteLine("Time zone Timer Tick" & ex.Message.ToString)
        End Try
    End Sub

    Public Sub StartTimeDisplay(ByVal pExchange As String, ByVal pStartTime As Date, _
                                ByVal pExchangeTradingStartTime As Date, ByVal pExchangeTradingEndTime As Date)
        ' Off the UI thread the call is queued with BeginInvoke, and this thread polls every 5 ms
        ' until it finishes. EndInvoke then returns, or rethrows an exception raised during the
        ' UI-thread run.
        If InvokeRequired Then
            Dim lobjDelegate As New del_StartTimeDisplay(AddressOf StartTimeDisplay)
            Dim lobjResult As IAsyncResult
            lobjResult = BeginInvoke(lobjDelegate, pExchange, pStartTime, pExchangeTradingStartTime, pExchangeTradingEndTime)
            Do Until lobjResult.IsCompleted
                System.Threading.Thread.Sleep(5)
            Loop
            Me.EndInvoke(lobjResult)
        Else

            Dim pnlControl As Control
            Dim lblEndTime As Label
            Dim lblStartTime As Label
            Dim pnlPanel As Panel

            Dim llngContCount As Integer = 0
            Dim llngVSpace As Integer = 3
            Dim llngHSpace As Integer = 3
            ' Records the latest start time passed in, whether or not it is applied to a row
            ' below.
            gStartTime = pStartTime
            pnlPanel = New Panel


            ' The first call for an exchange builds its row, and later calls only update its
            ' times.
            If Not gExchange.ContainsKey(pExchange) Then

                gExchange.Add(pExchange, pStartTime)
                gExchange.Add("START" & pExchange, pExchangeTradingStartTime)
                gExchange.Add("END" & pExchange, pExchangeTradingEndTime)
                lblStartTime = New Label
                lblEndTime = New Label
                Dim lblExchName As Label = New Label


                ' Row layout with 3 px gaps: the name label sits at 3, the start label at 3+126+3
                ' = 132, and the end label at 132+60+3 = 195, ending at 255, the panel width.
                pnlPanel.Width = 255
                pnlPanel.Height = 17

                lblExchName.Width = 126
                lblExchName.Height = 17
                lblExchName.AutoSize = False
                lblExchName.Name = pExchange
                lblExchName.Top = 0
                lblExchName.Left = llngHSpace
                lblExchName.TextAlign = ContentAlignment.MiddleLeft
                lblExchName.BackColor = Color.Green
                lblExchName.ForeColor = Color.White
                ' Stored as text; the first tick's DateAdd turns it back into a date.
                lblExchName.Tag = pStartTime.ToString
                lblExchName.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                pnlPanel.Controls.Add(CType(lblExchName, Control))


                lblStartTime.Width = 60
                lblStartTime.Height = 17
                lblStartTime.Top = 0
                lblStartTime.AutoSize = False
                lblStartTime.Name = "START" & pExchange
                lblStartTime.BackColor = Color.Blue
                lblStartTime.ForeColor = Color.White
                lblStartTime.Tag = pExchangeTradingStartTime.ToString
                pnlPanel.Controls.Add(CType(lblStartTime, Control))
                lblStartTime.Left = lblExchName.Left + lblExchName.Width + llngHSpace
                lblStartTime.TextAlign = ContentAlignment.MiddleCenter
                lblStartTime.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

                lblEndTime.Width = 60
                lblEndTime.Height = 17
                lblEndTime.Top = 0
                lblEndTime.AutoSize = False
                lblEndTime.Name = "END" & pExchange
                lblEndTime.BackColor = Color.Red
                lblEndTime.ForeColor = Color.White
                lblEndTime.Tag = pExchangeTradingEndTime.ToString
                pnlPanel.Controls.Add(CType(lblEndTime, Control))
                lblEndTime.Left = lblStartTime.Left + lblStartTime.Width + llngHSpace
                lblEndTime.TextAlign = ContentAlignment.MiddleCenter
                lblEndTime.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                PnlTime.Controls.Add(pnlPanel)

                ' Restacks every row panel one pixel apart, so rows of height 17 sit at 0, 18 and
                ' 36.
                For Each pnlControl In PnlTime.Controls
                    If TypeOf (pnlControl) Is Panel Then
                        pnlControl.Top = llngContCount
                        llngContCount = llngContCount + pnlControl.Height + 1
                    End If
                Next
                ' Grows the hosting form by one row height so that the new row shows.
                Me.ParentForm.Height = Me.ParentForm.Height + pnlPanel.Height

            Else
                For Each pnlControl In PnlTime.Controls
                    ' Finds the row by its first control, the name label, whose Name is the
                    ' exchange.
                    If pExchange = CType(pnlControl, Panel).Controls(0).Name Then
                        ' Times only move forward. A start time not later than the stored clock is
                        ' logged and ignored; otherwise all three stored times and the clock
                        ' label's Tag are replaced.
                        If DateTime.Compare(gExchange.Item(pExchange), pStartTime) < 0 Then
                            Trace.WriteLine("Set : " & pStartTime & " : " & gExchange.Item(pExchange).ToString)
                            gExchange.Item("START" & pExchange) = pExchangeTradingStartTime
                            gExchange.Item("END" & pExchange) = pExchangeTradingEndTime
                            gExchange.Item(pExchange) = pStartTime
                            CType(pnlControl, Panel).Controls(0).Tag = gExchange.Item(pExchange)
                        Else
                            Trace.WriteLine("NotSet : " & pStartTime & " : " & gExchange.Item(pExchange).ToString)
                        End If

                        Exit For
                    End If
                Next
            End If

            ' The flag and the timer are set on every path, so the first call, from any exchange,
            ' starts the ticking.
            mblnControlsAdded = True
            ActivateTimer(True)
        End If
    End Sub

    ''' <summary>
    ''' Formats seconds as hh:mm:ss with two-digit fields, and hours do not wrap at 24. For 3725,
    ''' hours are Int(1.03) = 1, minutes are Int(62.08) - 60 = 2 and seconds are 3725 Mod 60 = 5,
    ''' giving 01:02:05.
    ''' </summary>
    Public Function TimeString(ByVal Seconds As Long, Optional ByVal Verbose As Boolean = False) As String
        Dim lngHours As Long
        Dim lngMins As Long
        Dim lngSeconds As Long
        Dim lstrTime As String

        lngSeconds = Seconds 'Save original time in lngSeconds.
        lngHours = Int(lngSeconds / 3600)  'Whole hours in lngSeconds.
        lngMins = Int(lngSeconds / 60) - (lngHours * 60)  'Whole minutes in lngSeconds.
        'subtract number of seconds in whole minutes.
        lngSeconds = Int(lngSeconds Mod 60)  'Ensure lngSeconds portion is in whole numbers.
        If lngSeconds = 60 Then
            lngMins = lngMins + 1
            lngSeconds = 0
        End If
        If lngMins = 60 Then
            lngMins = 0
            lngHours = lngHours + 1
        End If
        lstrTime = lngHours.ToString("00") & ":" & lngMins.ToString("00") & ":" & lngSeconds.ToString("00")

        TimeString = lstrTime
    End Function

    Private Sub CtlTime_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the row container filling the control, less 10 px of width and 20 px of height.
        PnlTime.Width = Me.Width - 10
        PnlTime.Height = Me.Height - 20
    End Sub

    Private Sub ExchangeTime_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


End Class
