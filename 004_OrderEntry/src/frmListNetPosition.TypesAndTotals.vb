' Keeps a totals row at the bottom of the net position list in step with the rows above it, and
' starts or stops the background price thread as the form is shown or hidden. CalculateTotals
' reads one row's quantity, value, PL and MTM cells into form-level fields, then adds them to the
' totals or subtracts them from the totals, depending on its two flags. In the adding modes it
' writes the nine totals into the list's last row, redraws that row, updates the status bar record
' count and net MTM+PL label, and then zeroes every total and per-row field through
' ClearALLTotalVariables. Option Strict Off lets the late-bound list item and the IIf results
' convert implicitly.
Option Strict Off
Option Explicit On

Imports FT.UserConfiguration.UserConfiguration
Imports Constants.StringOperations
Imports Constants.CurrencyFormats
Imports Constants.TypeOfData
Imports Downloads
Imports System.Threading
Imports Utilities.MiscellaneousFunctions


#Const Debug = True
Partial Public Class frmListNetPosition

   Inherits GUI.cmpForm

#Region "ENUMERATORS AND CONSTANT"

   Private Delegate Sub RefreshBook()
   Private Delegate Sub DataUpdate(ByVal pstrBroadCastMsg As String)
   Public Delegate Sub SetDelegatedMessage(ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
   Public Delegate Sub del_ListNetPosition(ByVal pblnGetValuesFromControl As Boolean _
                                          , ByVal pblnSetPrefix As Boolean _
                                          , ByVal pstrUsID As String _
                                          , ByVal pstrExch As String _
                                          , ByVal pstrToken As String _
                                          , ByVal pobjRecordHelper As RecordSplitter.RecordHelper _
                                          , ByVal pstrData As String)
   ''' <summary>
   ''' Members number from zero, and SIZE comes last, so its value 17 equals the count of members
   ''' before it.
   ''' </summary>
   Public Enum Net_Pos_Parameters
      Exchange
      Market
      Segment
      Symbol
      Series
      IntraDay
      InstrumentType
      OptionType
      Account
      Group
      Aggregate
      Token
      BroughtForward
      CarryForward
      DaysPosition
      USID
      StrikePrice
      SIZE
   End Enum
   ''' <summary>
   ''' Members number from zero, and SIZE comes last, so its value 25 equals the count of members
   ''' before it.
   ''' </summary>
   Public Enum LIST_NET_POSTION
      Id
      Client
      Symbol
      BF_Qty
      BF_AvgPrice
      BF_Value
      DaysPos_BuyQty
      DaysPos_BuyAvgPrice
      DaysPos_BuyValue
      DayPos_SellQty
      DayPos_SellAvgPrice
      DayPos_SellValue
      CF_Qty
      CF_AvgPrice
      CF_Value
      CMP
      MTM
      UserId
      Exchange
      Market
      Segment
      Exch
      Seg
      Mkt
      Delivery_IntraDay
      SIZE
   End Enum
   ''' <summary>
   ''' Values are set explicitly and leave gaps, so the members cannot be walked as a continuous
   ''' range, and reordering them does not change their values.
   ''' </summary>
   Private Enum Position
      Exchange = 2
      Segment = 3
      CommonToken = 4
      NseToken = 5
      BseToken = 6
      LastTradePrice = 8
      Numerator = 65
      Denominator = 66
   End Enum
   ''' <summary>
   ''' Field names and order match the Win32 LVCOLUMN structure, so keep the order as it is if an
   ''' instance is handed to native list view calls.
   ''' </summary>
   Public Structure LV_COLUMN
      Dim mask As Integer
      Dim fmt As Integer
      Dim cx As Integer
      Dim pszText As String
      Dim cchTextMax As Integer
      Dim iSubItem As Integer
      Dim iImage As Integer
      Dim iOrder As Integer
   End Structure
#End Region

#Region "MEMBER VARIABLES OF DECLARATIONS"

   'Propeeties of the each scrip record in the list

#End Region

#Region "PROPERTIES DECLARATIONS"


#End Region

#Region "MODULE LEVEL VARIABLE FOR FORM"

#End Region

#Region " Private Methods"

   ''' <summary>
   ''' Applies the row at pintItemIndx to the totals held in the list's last row. Inside this method
   ''' the ByRef parameters hide the form fields of the same names, so every total read or written
   ''' here goes to the caller's arguments.
   ''' </summary>
   Private Sub CalculateTotals(ByVal pintItemIndx As Short _
                               , ByVal pblnRemove As Boolean _
                               , ByRef lintTotalBQTY As Integer _
                               , ByRef ldblTotalBVAL As Double _
                               , ByRef lintTotalSQTY As Integer _
                               , ByRef ldblTotalSVAL As Double _
                               , ByRef lintTotalCFQTY As Integer _
                               , ByRef ldblTotalCFVAL As Double _
                               , ByRef ldblTotalPL As Double _
                               , ByRef ldblTotalMTM As Double _
                               , ByRef ldblTotalMTMPL As Double _
                               , Optional ByVal pblnIsNewRec As Boolean = False)

      ' Any exception, for example a quantity cell holding "10.5" or other non-integer text, is
      ' only traced. The steps after it are skipped, so the totals row can stay unchanged and the
      ' fields are not cleared.
      Try
         Dim lobjListItem As Object
         Dim lstrBQTY As String
         Dim lstrBVAL As String
         Dim lstrSQTY As String
         Dim lstrSVAL As String
         Dim lstrCFQTY As String
         Dim lstrCFVAL As String
         Dim lstrPL As String
         Dim lstrMTMAmount As String
         Dim lstrMTMPL As String

         ' Per-row values go into form-level fields such as lintBQTY and ldblBVAL, not locals.
         ' They keep their values until ClearALLTotalVariables runs.
         With Me.ctlInheritedList
            lobjListItem = .GetModelObject(pintItemIndx)

            lstrBQTY = .GetValueOfObjectAt(lobjListItem, lintBQTYColIndx).Trim
            ' IIf turns an empty cell into 0, so a blank cell counts as zero. Quantity cells go
            ' through Integer.Parse and must be whole numbers, while value cells use CDbl and
            ' accept decimals in the current culture.
            lintBQTY = Integer.Parse(CStr(IIf(lstrBQTY.Length > 0, lstrBQTY, 0)))
            lstrBVAL = .GetValueOfObjectAt(lobjListItem, lintBVALColIndx).Trim
            ldblBVAL = CDbl(IIf(lstrBVAL.Length > 0, lstrBVAL, 0))
            lstrSQTY = .GetValueOfObjectAt(lobjListItem, lintSQTYColIndx).Trim
            lintSQTY = Integer.Parse(CStr(IIf(lstrSQTY.Length > 0, lstrSQTY, 0)))
            lstrSVAL = .GetValueOfObjectAt(lobjListItem, lintSVALColIndx).Trim
            ldblSVAL = CDbl(IIf(lstrSVAL.Length > 0, lstrSVAL, 0))
            lstrCFQTY = .GetValueOfObjectAt(lobjListItem, lintCFQTYColIndx).Trim
            lintCFQTY = Integer.Parse(CStr(IIf(lstrCFQTY.Length > 0, lstrCFQTY, 0)))
            lstrCFVAL = .GetValueOfObjectAt(lobjListItem, lintCFVALColIndx).Trim
            ldblCFVAL = CDbl(IIf(lstrCFVAL.Length > 0, lstrCFVAL, 0))
            lstrPL = .GetValueOfObjectAt(lobjListItem, lintPLIndex).Trim
            lDblPL = CDbl(IIf(lstrPL.Length > 0, lstrPL, 0))
            lstrMTMAmount = .GetValueOfObjectAt(lobjListItem, lintMTMIndex).Trim
            ldblMTM = CDbl(IIf(lstrMTMAmount.Length > 0, lstrMTMAmount, 0))
            lstrMTMPL = .GetValueOfObjectAt(lobjListItem, lintMTMPLIndex).Trim
            ldblMTMPL = CDbl(IIf(lstrMTMPL.Length > 0, lstrMTMPL, 0))

         End With

         ' lintCnt, a form field, becomes the index of the last row, which holds the totals. With
         ' 5 rows, lintCnt is 4: totals are read from and written to row 4, and the status bar
         ' shows "Tot. Recs.= 4".
         lintCnt = Me.ctlInheritedList.GetItemCount() - 1

         ' pblnIsNewRec is tested first, so when it is True the value of pblnRemove has no effect.
         If pblnIsNewRec = False Then

            If pblnRemove = False Then
               ' Adds the row onto the totals the caller passed in, not onto the totals row's
               ' current cells. For example, a passed BQTY total of 150 plus a row BQTY of 100
               ' writes 250.
               lintTotalBQTY += lintBQTY
               ldblTotalBVAL += ldblBVAL
               lintTotalSQTY += lintSQTY
               ldblTotalSVAL += ldblSVAL
               lintTotalCFQTY += lintCFQTY
               ldblTotalCFVAL += ldblCFVAL
               ldblTotalPL += lDblPL
               ldblTotalMTM += ldblMTM
               ldblTotalMTMPL += ldblMTMPL

               ' CStr writes each Double unformatted, so a value such as 1234.5 appears without a
               ' fixed number of decimals.
               ctlInheritedList.SetModifiedValueToRecord(CStr(lintTotalBQTY), lintCnt, lintBQTYColIndx, True)
               ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalBVAL), lintCnt, lintBVALColIndx, True)
               ctlInheritedList.SetModifiedValueToRecord(CStr(lintTotalSQTY), lintCnt, lintSQTYColIndx, True)
               ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalSVAL), lintCnt, lintSVALColIndx, True)
               ctlInheritedList.SetModifiedValueToRecord(CStr(lintTotalCFQTY), lintCnt, lintCFQTYColIndx, True)
               ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalCFVAL), lintCnt, lintCFVALColIndx, True)
               ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalPL), lintCnt, lintPLIndex, True)
               ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalMTM), lintCnt, lintMTMIndex, True)
               ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalMTMPL), lintCnt, lintMTMPLIndex, True)

               ' Only the totals row is redrawn after its nine cells are set.
               ctlInheritedList.RefreshRow(lintCnt)
               sbarTotal.Text = "Tot. Recs.= " & lintCnt
               'set label accordingly after task
               sbpNetMTM.Text = "Net MTM+PL =" & ldblTotalMTMPL
               ' Zeroes the form-level fields so the next call starts from nothing. The caller's
               ' ByRef arguments are cleared only if the caller passed those same fields.
               ClearALLTotalVariables()
            Else
               ' Remove mode starts from the totals row's cells, so the totals passed in are
               ' overwritten before the subtraction.
               With Me.ctlInheritedList
                  lobjListItem = .GetModelObject(lintCnt)
                  lstrBQTY = .GetValueOfObjectAt(lobjListItem, lintBQTYColIndx).Trim
                  lintTotalBQTY = Integer.Parse(CStr(IIf(lstrBQTY.Length > 0, lstrBQTY, 0)))
                  lstrBVAL = .GetValueOfObjectAt(lobjListItem, lintBVALColIndx).Trim
                  ldblTotalBVAL = CDbl(IIf(lstrBVAL.Length > 0, lstrBVAL, 0))
                  lstrSQTY = .GetValueOfObjectAt(lobjListItem, lintSQTYColIndx).Trim
                  lintTotalSQTY = Integer.Parse(CStr(IIf(lstrSQTY.Length > 0, lstrSQTY, 0)))
                  lstrSVAL = .GetValueOfObjectAt(lobjListItem, lintSVALColIndx).Trim
                  ldblTotalSVAL = CDbl(IIf(lstrSVAL.Length > 0, lstrSVAL, 0))
                  lstrCFQTY = .GetValueOfObjectAt(lobjListItem, lintCFQTYColIndx).Trim
                  lintTotalCFQTY = Integer.Parse(CStr(IIf(lstrCFQTY.Length > 0, lstrCFQTY, 0)))
                  lstrCFVAL = .GetValueOfObjectAt(lobjListItem, lintCFVALColIndx).Trim
                  ldblTotalCFVAL = CDbl(IIf(lstrCFVAL.Length > 0, lstrCFVAL, 0))
                  lstrPL = .GetValueOfObjectAt(lobjListItem, lintPLIndex).Trim
                  ldblTotalPL = CDbl(IIf(lstrPL.Length > 0, lstrPL, 0))
                  lstrMTMAmount = .GetValueOfObjectAt(lobjListItem, lintMTMIndex).Trim
                  ldblTotalMTM = CDbl(IIf(lstrMTMAmount.Length > 0, lstrMTMAmount, 0))
                  lstrMTMPL = .GetValueOfObjectAt(lobjListItem, lintMTMPLIndex).Trim
                  ldblTotalMTMPL = CDbl(IIf(lstrMTMPL.Length > 0, lstrMTMPL, 0))
               End With

               ' For example, a totals row BQTY of 250 minus a row BQTY of 100 leaves 150 in
               ' lintTotalBQTY. This branch does not write the results to the list, redraw it,
               ' update the status bar or clear the fields.
               lintTotalBQTY -= lintBQTY
               ldblTotalBVAL -= ldblBVAL
               lintTotalSQTY -= lintSQTY
               ldblTotalSVAL -= ldblSVAL
               lintTotalCFQTY -= lintCFQTY
               ldblTotalCFVAL -= ldblCFVAL
               ldblTotalPL -= lDblPL
               ldblTotalMTM -= ldblMTM
               ldblTotalMTMPL -= ldblMTMPL
            End If

         Else
            ' New-record mode also starts from the totals row's current cells, so the caller's
            ' total arguments are overwritten.
            With Me.ctlInheritedList
               lobjListItem = .GetModelObject(lintCnt)
               lstrBQTY = .GetValueOfObjectAt(lobjListItem, lintBQTYColIndx).Trim
               lintTotalBQTY = Integer.Parse(CStr(IIf(lstrBQTY.Length > 0, lstrBQTY, 0)))
               lstrBVAL = .GetValueOfObjectAt(lobjListItem, lintBVALColIndx).Trim
               ldblTotalBVAL = CDbl(IIf(lstrBVAL.Length > 0, lstrBVAL, 0))
               lstrSQTY = .GetValueOfObjectAt(lobjListItem, lintSQTYColIndx).Trim
               lintTotalSQTY = Integer.Parse(CStr(IIf(lstrSQTY.Length > 0, lstrSQTY, 0)))
               lstrSVAL = .GetValueOfObjectAt(lobjListItem, lintSVALColIndx).Trim
               ldblTotalSVAL = CDbl(IIf(lstrSVAL.Length > 0, lstrSVAL, 0))
               lstrCFQTY = .GetValueOfObjectAt(lobjListItem, lintCFQTYColIndx).Trim
               lintTotalCFQTY = Integer.Parse(CStr(IIf(lstrCFQTY.Length > 0, lstrCFQTY, 0)))
               lstrCFVAL = .GetValueOfObjectAt(lobjListItem, lintCFVALColIndx).Trim
               ldblTotalCFVAL = CDbl(IIf(lstrCFVAL.Length > 0, lstrCFVAL, 0))
               lstrPL = .GetValueOfObjectAt(lobjListItem, lintPLIndex).Trim
               ldblTotalPL = CDbl(IIf(lstrPL.Length > 0, lstrPL, 0))
               lstrMTMAmount = .GetValueOfObjectAt(lobjListItem, lintMTMIndex).Trim
               ldblTotalMTM = CDbl(IIf(lstrMTMAmount.Length > 0, lstrMTMAmount, 0))
               lstrMTMPL = .GetValueOfObjectAt(lobjListItem, lintMTMPLIndex).Trim
               ldblTotalMTMPL = CDbl(IIf(lstrMTMPL.Length > 0, lstrMTMPL, 0))
            End With

            ' For example, a totals row showing BQTY 250 and a new row with 100 gives 350, which
            ' is written back below.
            lintTotalBQTY += lintBQTY
            ldblTotalBVAL += ldblBVAL
            lintTotalSQTY += lintSQTY
            ldblTotalSVAL += ldblSVAL
            lintTotalCFQTY += lintCFQTY
            ldblTotalCFVAL += ldblCFVAL
            ldblTotalPL += lDblPL
            ldblTotalMTM += ldblMTM
            ldblTotalMTMPL += ldblMTMPL

            ctlInheritedList.SetModifiedValueToRecord(CStr(lintTotalBQTY), lintCnt, lintBQTYColIndx, True)
            ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalBVAL), lintCnt, lintBVALColIndx, True)
            ctlInheritedList.SetModifiedValueToRecord(CStr(lintTotalSQTY), lintCnt, lintSQTYColIndx, True)
            ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalSVAL), lintCnt, lintSVALColIndx, True)
            ctlInheritedList.SetModifiedValueToRecord(CStr(lintTotalCFQTY), lintCnt, lintCFQTYColIndx, True)
            ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalCFVAL), lintCnt, lintCFVALColIndx, True)
            ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalPL), lintCnt, lintPLIndex, True)
            ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalMTM), lintCnt, lintMTMIndex, True)
            ctlInheritedList.SetModifiedValueToRecord(CStr(ldblTotalMTMPL), lintCnt, lintMTMPLIndex, True)

            ctlInheritedList.RefreshRow(lintCnt)
            sbarTotal.Text = "Tot. Recs.= " & lintCnt
            'set label accordingly after task
            sbpNetMTM.Text = "Net MTM+PL =" & ldblTotalMTMPL
            ClearALLTotalVariables()
         End If

      Catch ex As Exception
         ' The message and stack trace go to the trace listeners. The exception is not rethrown,
         ' so callers get no sign that the totals were not updated.
         Trace.WriteLine("Error in NetPos calculatetotals " & ex.Message)
         Trace.WriteLine("Error in NetPos calculatetotals " & ex.StackTrace)
      End Try
   End Sub

   ''' <summary>
   ''' Resets both the running totals and the last row's per-row values. Here the names refer to the
   ''' form fields, not to CalculateTotals' ByRef parameters.
   ''' </summary>
   Private Sub ClearALLTotalVariables()

      lintTotalBQTY = 0
      ldblTotalBVAL = 0
      lintTotalSQTY = 0
      ldblTotalSVAL = 0
      lintTotalCFQTY = 0
      ldblTotalCFVAL = 0
      ldblTotalPL = 0
      ldblTotalMTM = 0
      ldblTotalMTMPL = 0
      lintBQTY = 0
      ldblBVAL = 0
      lintSQTY = 0
      ldblSVAL = 0
      lintCFQTY = 0
      ldblCFVAL = 0
      lDblPL = 0
      ldblMTM = 0
      ldblMTMPL = 0

   End Sub

   ''' <summary>
   ''' Adds the net MTM+PL label to the status strip, so the text CalculateTotals writes to it
   ''' appears there.
   ''' </summary>
   Private Sub Initialize_customComponent()

      Me.sbarStatusStrip.Items.Add(Me.sbpNetMTM)

   End Sub


#End Region

#Region "GUI events"

   ''' <summary>
   ''' Visibility changes raised while frmMasters.pnlNet_Resize is on the call stack are ignored, so
   ''' a panel resize neither starts nor stops the thread. The match is on the stack trace text, so
   ''' renaming that handler or its parameters changes the outcome.
   ''' </summary>
   Private Sub frmListNetPosition_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
      'start ot stop cmp thread based on the visibility
      Dim lobjStackTrace As New StackTrace

      If lobjStackTrace.ToString().IndexOf("frmMasters.pnlNet_Resize(Object sender, EventArgs e)") < 0 Then
         ' A visible form whose thread is absent or not Running calls
         ' InitializeCMP_AsynchOperation, and every other case, including a hidden form, sets
         ' mblnStopThread. A thread that is sleeping or blocked reports WaitSleepJoin rather than
         ' Running, so it also counts as not running.
         If Me.Visible AndAlso (mobjCMPThread Is Nothing OrElse mobjCMPThread.ThreadState <> System.Threading.ThreadState.Running) Then
            InitializeCMP_AsynchOperation()
         Else
            mblnStopThread = True

         End If
      End If

   End Sub

#End Region


   ''' <summary>
   ''' Copies only Text, TextAlign and Width from the given header. Other settings, such as Tag or
   ''' ImageIndex, keep their defaults.
   ''' </summary>
   Public Class MyColumnHeader
      Inherits ColumnHeader
      Public Sub New(ByVal pobjColumnHeader As ColumnHeader)
         Me.Text = pobjColumnHeader.Text
         Me.TextAlign = pobjColumnHeader.TextAlign
         Me.Width = pobjColumnHeader.Width
      End Sub

   End Class

   Private Delegate Sub del_RefreshForm(ByVal lstrResults As String, ByVal pstrKey As String)
End Class
