' Partial frmListOrders code that builds two shared lookup tables from uppercase column captions
' to integer positions, one for orders and one for trades, and adds incoming trade messages to the
' trade list view. Each Populate method builds its Hashtable only while the shared field is
' Nothing, so later calls leave the map unchanged. addTrdEntry parses a message with RecordHelper
' and either loads it whole or inserts one row. It then adds the first row's value into the last
' row and shows the result in two status-bar panels. All list-view work runs under a lock on the
' list view itself.
#Region "Imports"

Imports System.Collections.Generic
Imports System.Windows.Forms
Imports GUI
Imports KeyMaps
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Downloads
Imports RecordSplitter
Imports InheritedList
Imports LDB
Imports Constants

#End Region

Partial Public Class frmListOrders
    Inherits cmpForm

#Region "Trades List view(Inherited List View)"
#End Region

#Region "Class static list to hold column-numbers for standard column-names EX: o_token corresponds to X column"

    ''' <summary>
    ''' Keys are upper-cased before insertion, and Hashtable compares strings case-sensitively by
    ''' default, so a lookup finds an entry only with an uppercase key. Several names map to -1:
    ''' they are still present as keys, so a key test succeeds, but their value is not a
    ''' non-negative position.
    ''' </summary>
    Public Shared Sub PopulateOrderNameLocationMapColl()
        ' The Nothing test makes the body run once, so repeated calls neither rebuild the map nor
        ' hit Hashtable.Add's duplicate-key exception.
        If mobjOrderNameLocationMap Is Nothing Then
            mobjOrderNameLocationMap = New Hashtable()

            mobjOrderNameLocationMap.Add("OEID", 2)
            mobjOrderNameLocationMap.Add("Exch".ToUpper, 3)
            mobjOrderNameLocationMap.Add("Segment".ToUpper, 4)
            mobjOrderNameLocationMap.Add("OENToken".ToUpper, -1)
            mobjOrderNameLocationMap.Add("OEUseToken".ToUpper, -1)
            mobjOrderNameLocationMap.Add("OEToken".ToUpper, 5)
            mobjOrderNameLocationMap.Add("Inst Type".ToUpper, 54)
            mobjOrderNameLocationMap.Add("Symbol".ToUpper, 55)
            mobjOrderNameLocationMap.Add("Ser".ToUpper, 56)
            mobjOrderNameLocationMap.Add("Expiry Dt".ToUpper, 57)
            mobjOrderNameLocationMap.Add("Strike Price".ToUpper, 58)
            mobjOrderNameLocationMap.Add("OEOptionType".ToUpper, 59)
            mobjOrderNameLocationMap.Add("Time".ToUpper, 67)

            mobjOrderNameLocationMap.Add("OETransactionCode".ToUpper, 1)
            mobjOrderNameLocationMap.Add("OEErrorCode".ToUpper, 7)
            mobjOrderNameLocationMap.Add("User".ToUpper, 53)
            ' User and Client Id share position 53; distinct keys may share a value, and only a
            ' repeated key would make Add throw.
            mobjOrderNameLocationMap.Add("Client Id".ToUpper, 53)
            mobjOrderNameLocationMap.Add("Submit Status".ToUpper, -1)
            mobjOrderNameLocationMap.Add("Ex. Order No".ToUpper, 8)
            mobjOrderNameLocationMap.Add("Book".ToUpper, 9)
            mobjOrderNameLocationMap.Add("Buy/Sell".ToUpper, 60)
            mobjOrderNameLocationMap.Add("Qty".ToUpper, 10)
            mobjOrderNameLocationMap.Add("Pending Qty".ToUpper, 11)
            mobjOrderNameLocationMap.Add("D Qty".ToUpper, 12)
            mobjOrderNameLocationMap.Add("Disc. Qty. Rem".ToUpper, 13)
            mobjOrderNameLocationMap.Add("OEMinimumVolume".ToUpper, -1)
            mobjOrderNameLocationMap.Add("OEVolumeFilledToday".ToUpper, 14)
            mobjOrderNameLocationMap.Add("Price".ToUpper, 15)
            mobjOrderNameLocationMap.Add("Trg Price".ToUpper, 16)

            mobjOrderNameLocationMap.Add("Broker".ToUpper, 18)
            mobjOrderNameLocationMap.Add("Trader".ToUpper, 19)
            mobjOrderNameLocationMap.Add("Branch".ToUpper, 20)
            mobjOrderNameLocationMap.Add("Internal Ref. No.".ToUpper, 61)

            mobjOrderNameLocationMap.Add("Entry Date Time".ToUpper, 68)
            mobjOrderNameLocationMap.Add("Last Modified".ToUpper, 69)
            mobjOrderNameLocationMap.Add("OEReasonCode".ToUpper, 26)
            mobjOrderNameLocationMap.Add("OEAuctionNumber".ToUpper, 62)
            mobjOrderNameLocationMap.Add("OEGoodTillDate".ToUpper, 27)
            mobjOrderNameLocationMap.Add("OESettlor".ToUpper, 63)
            mobjOrderNameLocationMap.Add("Pro Cli".ToUpper, 28)
            mobjOrderNameLocationMap.Add("User/Admin".ToUpper, 30)
            mobjOrderNameLocationMap.Add("Reason".ToUpper, 31)
            mobjOrderNameLocationMap.Add("Status".ToUpper, 32)

            mobjOrderNameLocationMap.Add("Intra/Delv".ToUpper, 70)
            mobjOrderNameLocationMap.Add("Avg Trade Price".ToUpper, -1)
            mobjOrderNameLocationMap.Add("GTD/GTC".ToUpper, 65)
            mobjOrderNameLocationMap.Add("Use Retn".ToUpper, 66)
            mobjOrderNameLocationMap.Add("Value".ToUpper, 64)
        End If
    End Sub


    ''' <summary>
    ''' Built the same way as the order map but with its own positions. Exch, Segment and Token use
    ''' 3, 4 and 5 in both maps, while Inst Type, Symbol and the rest differ, so a name must be
    ''' looked up in the map that matches the list it indexes.
    ''' </summary>
    Public Shared Sub PopulateTradeNameLocationMapColl()
        If mobjTradeNameLocationMap Is Nothing Then
            mobjTradeNameLocationMap = New Hashtable()

            mobjTradeNameLocationMap.Add("TRID".ToUpper, 2)
            mobjTradeNameLocationMap.Add("N Token".ToUpper, -1)
            mobjTradeNameLocationMap.Add("Use Token".ToUpper, -1)
            mobjTradeNameLocationMap.Add("Token".ToUpper, 5)
            mobjTradeNameLocationMap.Add("Inst Type".ToUpper, 35)
            mobjTradeNameLocationMap.Add("Symbol".ToUpper, 36)
            mobjTradeNameLocationMap.Add("Series".ToUpper, 37)
            mobjTradeNameLocationMap.Add("Strike Price".ToUpper, 39)
            mobjTradeNameLocationMap.Add("Option Type".ToUpper, 40)
            mobjTradeNameLocationMap.Add("Exch".ToUpper, 3)
            mobjTradeNameLocationMap.Add("Segment".ToUpper, 4)
            mobjTradeNameLocationMap.Add("LogTime".ToUpper, 45)
            mobjTradeNameLocationMap.Add("Trd No.".ToUpper, 8)
            mobjTradeNameLocationMap.Add("ClientId".ToUpper, 32)
            mobjTradeNameLocationMap.Add("Buy/Sell".ToUpper, 41)
            mobjTradeNameLocationMap.Add("Qty".ToUpper, 9)
            mobjTradeNameLocationMap.Add("Price".ToUpper, 10)
            ' Already written in uppercase, so it matches the form of the other keys without a
            ' ToUpper call.
            mobjTradeNameLocationMap.Add("ORD. NO", 11)
            mobjTradeNameLocationMap.Add("Broker".ToUpper, -1)
            mobjTradeNameLocationMap.Add("Trader".ToUpper, -1)
            mobjTradeNameLocationMap.Add("Branch Id".ToUpper, -1)
            mobjTradeNameLocationMap.Add("Time".ToUpper, 46)
            mobjTradeNameLocationMap.Add("Intra/Delv".ToUpper, 42)
            mobjTradeNameLocationMap.Add("Value".ToUpper, 43)

            mobjTradeNameLocationMap.Add("USER/ADMIN".ToUpper, 17)
            ' Internal Ref. No. shares position 2 with TRID here, whereas in the order map it
            ' points to 61.
            mobjTradeNameLocationMap.Add("Internal Ref. No.".ToUpper, 2)
            mobjTradeNameLocationMap.Add("Remarks".ToUpper, 24)
            mobjTradeNameLocationMap.Add("Expiry Dt".ToUpper, 38)
            mobjTradeNameLocationMap.Add("Avg Trade Price".ToUpper, -1)
            mobjTradeNameLocationMap.Add("MarketLot".ToUpper, 44)
        End If
    End Sub

#End Region

#Region "Trade Inherited listview "

    ''' <summary>
    ''' Adds one trade message to the trade list. Any exception that escapes the inner blocks is
    ''' swallowed by the outer Catch, so the caller gets no sign of failure and the new row may be
    ''' missing.
    ''' </summary>
    Private Sub addTrdEntry(ByVal pstrMessage As String)
        Try
            ' Locking on the list view serialises concurrent calls, so an insert and the
            ' read-modify-write of the last row cannot interleave; the lock is released on every
            ' exit, including Exit Sub.
            SyncLock ctlTradeInheritedListview
                Dim lintnCount As Short
                Dim lRsHelper As New RecordHelper(pstrMessage)
                ' A first field equal to 1 ends processing before the list is touched.
                If lRsHelper.getField(0, 0) = 1 Then
                    Exit Sub
                End If
                ' Messages with fewer than five records are ignored silently.
                If lRsHelper.numberOfRecords >= 5 Then
                    ' With at most one row present, the whole message goes to SetMessage instead
                    ' of insertItem, and the totals update below is not run for it.
                    If ctlTradeInheritedListview.GetItemCount <= 1 Then
                        ctlTradeInheritedListview.SetMessage(lRsHelper)
                        GetTradeLablelNSetFocus(Nothing)
                    Else
                        ' Field 5 of record 0 is read as the trade id; an empty id skips the
                        ' insert entirely.
                        Dim lstrTradeId As String = lRsHelper.getField(5, 0)

                        If lstrTradeId.Length > 0 Then

                            Try
                                ' Layout and painting are suspended for the insert and the totals
                                ' step, and the Finally block resumes them even when an exception
                                ' or Exit Sub leaves the Try.
                                ctlTradeInheritedListview.SuspendLayout()
                                ctlTradeInheritedListview.BeginUpdate()
                                ' Row index 0 is the first row, whose value is added into the last
                                ' row below.
                                lintnCount = 0
                                Try
                                    ctlTradeInheritedListview.insertItem(lRsHelper, 5, Nothing)

                                Catch ex2 As Exception
                                    ' The insert is tried once more. If it fails again, a trace
                                    ' line is written and the totals step below is skipped.
                                    Trace.WriteLine("Error in order addTrdEntry Inseting New Record." & ex2.Message)
                                    Try
                                        ctlTradeInheritedListview.insertItem(lRsHelper, 5, Nothing)
                                    Catch ex3 As Exception
                                        Trace.WriteLine("Screwed up Tata Byee Byee")
                                        ' This Exit Sub still runs the enclosing Finally, so
                                        ' EndUpdate and ResumeLayout are called before leaving.
                                        Exit Sub
                                    End Try
                                End Try

                                Dim lVal As Double
                                Dim lVal1 As Double
                                ' The value column is found through the ActualColumnName of the
                                ' FormColumnMap stored under KeyMapConstants.TOTALVALUE, so it is
                                ' located by name rather than by a fixed index.
                                Dim lintTotalTrdValueFromListCol As Integer = ctlTradeInheritedListview.GetColumnIndex(CType(MyBase.GetValue(KeyMapConstants.TOTALVALUE, ""), FormColumnMap).ActualColumnName)
                                ' CDbl throws on text that is not numeric; the empty Catch ex1
                                ' then absorbs it, the last row and the panels stay unchanged, and
                                ' Finally still runs.
                                lVal1 = CDbl(ctlTradeInheritedListview.GetItemAt(lintnCount, lintTotalTrdValueFromListCol))
                                lVal = CDbl(ctlTradeInheritedListview.GetItemAt((ctlTradeInheritedListview.GetItemCount - 1), lintTotalTrdValueFromListCol))
                                ' Worked example: a first-row value of 1500 and a last-row value
                                ' of 20000 give 21500, which is written back to the last row; with
                                ' 4 rows the panels then read Tot.Trds. = 3 and Tot.Trd.Val.
                                ' =21500.
                                lVal += lVal1
                                ctlTradeInheritedListview.SetModifiedValueToRecord(CStr(lVal), ctlTradeInheritedListview.GetItemCount - 1, lintTotalTrdValueFromListCol, True)
                                sbpTradesTotal.Text = "Tot.Trds. = " & (ctlTradeInheritedListview.GetItemCount - 1)
                                sbpTradedValue.Text = "Tot.Trd.Val. =" & lVal

                            Catch ex1 As Exception
                            Finally
                                ctlTradeInheritedListview.EndUpdate()
                                ctlTradeInheritedListview.ResumeLayout(True)
                            End Try
                        End If
                    End If
                End If
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
