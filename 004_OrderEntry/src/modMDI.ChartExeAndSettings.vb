' Starts and stops a separate chart program, logs unhandled thread exceptions, and saves the
' logged-in user's settings. The chart program gets the current business-logic object through a
' binary file under the application's startup folder. OpenChartWindow sets up the server socket,
' replaces that file through SerializeBO, kills any chart process whose id is held in
' mintChartExeProcId, then starts a new one and records its id. CloseChartExe kills the same
' tracked process and deletes the file. SaveSettings chooses a save routine from the LDB flags.
' SaveUserSettings writes each global or shared setting as a keyed value for the current user.
' Most failures are swallowed or only traced, so callers see at most a False result.
Option Strict Off
Option Explicit On

Imports GUI.ValidEntry
Imports System.Threading
Imports System.Reflection
Imports System.IO
Imports System.Runtime.Serialization.Formatters
Imports Downloads
Imports Finisar

Partial Module modMDI

#Region "Window Settings"
#End Region

    'adding For Live Chart

    'Assigning values to the order values parameters
    Private Sub SetOrdersValueParameters()
        ' Fills mstrOrderValuesParameters with starting values for slots 0 to 19, with slot 15 set
        ' out of sequence. Slots 0 and 1 get the text "0", while slot 3 gets the number 0. With
        ' Option Strict Off both assignments compile whatever the element type is.
        mstrOrderValuesParameters(0) = "0"
        mstrOrderValuesParameters(1) = "0"
        mstrOrderValuesParameters(2) = ""
        mstrOrderValuesParameters(15) = ""
        mstrOrderValuesParameters(3) = 0
        mstrOrderValuesParameters(4) = ""
        mstrOrderValuesParameters(5) = ""
        mstrOrderValuesParameters(6) = ""
        ' Slots 7 and 8 both take the login id, so gobjUtilityLoginDetails must already be set
        ' when this runs, or the call throws a NullReferenceException.
        mstrOrderValuesParameters(7) = gobjUtilityLoginDetails.UserLoginId
        mstrOrderValuesParameters(8) = gobjUtilityLoginDetails.UserLoginId
        mstrOrderValuesParameters(9) = ""
        mstrOrderValuesParameters(10) = ""
        mstrOrderValuesParameters(11) = ""
        mstrOrderValuesParameters(12) = ""
        mstrOrderValuesParameters(13) = "" 'for searching order Kb or bk
        mstrOrderValuesParameters(14) = "" 'for Durtion deletion
        mstrOrderValuesParameters(16) = "" 'for Scrip Id Browser
        mstrOrderValuesParameters(17) = "" 'for Option Series Id Browser
        ' Slots 18 and 19 hold the literal words "StartTime" and "EndTime", not time values.
        mstrOrderValuesParameters(18) = "StartTime"
        mstrOrderValuesParameters(19) = "EndTime"
    End Sub


    ''' <summary>
    ''' Writes the whole gobjBusinessLogic object graph with BinaryFormatter. FileMode.Create
    ''' replaces any existing file of that name. Every exception is swallowed, so the caller cannot
    ''' tell whether the file was written or whether a partial file was left behind.
    ''' </summary>
    Public Sub SerializeBO()
        Try
            ' Plain concatenation adds no separator after Application.StartupPath, so
            ' CHART_EXE_BO_FILE_NAME has to carry its own leading one. The Replace turns each
            ' backslash in the constant into Path.DirectorySeparatorChar, which on Windows is a
            ' backslash again. OpenChartWindow and CloseChartExe build the same path the same way,
            ' and all three must stay in step.
            Dim tgtFStream As New FileStream((Application.StartupPath & CHART_EXE_BO_FILE_NAME.Replace("\"c, IO.Path.DirectorySeparatorChar)), FileMode.Create)
            Dim b As New Binary.BinaryFormatter()
            b.Serialize(tgtFStream, gobjBusinessLogic)
            tgtFStream.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' pstrkey is passed to the chart process as its command line unchanged. The default empty
    ''' string starts the chart with no arguments.
    ''' </summary>
    Public Sub OpenChartWindow(Optional ByVal pstrkey As String = "")
        Dim oProcess As Process = Nothing
        Try
            ' Runs before anything else in the method, so whatever the socket setup creates
            ' already exists when the new chart process starts.
            InitializeServerSocket()
            ' Deleting first means that if SerializeBO then fails silently, no file is left,
            ' rather than a file holding an earlier state of the business object.
            If File.Exists(Application.StartupPath & CHART_EXE_BO_FILE_NAME.Replace("\"c, IO.Path.DirectorySeparatorChar)) Then
                File.Delete(Application.StartupPath & CHART_EXE_BO_FILE_NAME.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End If
            SerializeBO()
            ' Only a positive id counts as a chart started earlier by this module. A value of 0
            ' means none is being tracked.
            If mintChartExeProcId > 0 Then
                Try
                    ' GetProcessById throws when no process has that id, for example after the
                    ' user closed the chart. The Catch then only clears the stored id, and
                    ' oProcess stays Nothing.
                    oProcess = Process.GetProcessById(mintChartExeProcId)
                    If Not oProcess Is Nothing Then
                        oProcess.Kill()
                    End If
                    mintChartExeProcId = 0
                Catch ex As Exception
                    mintChartExeProcId = 0
                End Try
            End If

            ' After a successful kill, oProcess still refers to the killed process and is not
            ' Nothing. That same Process object is then given the new StartInfo and started. A
            ' fresh Process is created only when no earlier instance was found.
            If oProcess Is Nothing Then
                oProcess = New Process()
            End If

            ' A bare file name is used, so it is not tied to Application.StartupPath, where the
            ' data file is written. Which Chart.exe runs depends on how Process.Start resolves the
            ' name.
            oProcess.StartInfo.FileName = "Chart.exe"
            oProcess.StartInfo.Arguments = pstrkey
            oProcess.Start()
            Dim p() As Process
            ' The id is stored only if some process named "Chart" is running. That process need
            ' not be the one just started. If the new process has already exited and no other one
            ' exists, mintChartExeProcId stays 0, and CloseChartExe will not try to kill it.
            p = Process.GetProcessesByName("Chart")
            If p.Length > 0 Then
                mintChartExeProcId = oProcess.Id
            End If
        Catch ex As Exception
            ' A failure here is only traced, and mintChartExeProcId keeps whatever value it had
            ' before, or 0 once an earlier instance was killed.
            Trace.WriteLine("Error in OpenChartWindow.   " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Repeats the kill-and-forget steps from OpenChartWindow for the tracked chart process, then
    ''' removes the data file. Any exception ends the method silently.
    ''' </summary>
    Public Sub CloseChartExe()
        Try
            ' The stored id is cleared after a successful kill, so a later call cannot kill
            ' another process that the OS has given the same id.
            If mintChartExeProcId > 0 Then
                Try
                    Dim oProcess As Process = Process.GetProcessById(mintChartExeProcId)
                    If Not oProcess Is Nothing Then
                        oProcess.Kill()
                    End If
                    mintChartExeProcId = 0
                Catch ex As Exception
                    mintChartExeProcId = 0
                End Try
            End If

            ' The file is removed even when no chart process was being tracked.
            If File.Exists(Application.StartupPath & CHART_EXE_BO_FILE_NAME.Replace("\"c, IO.Path.DirectorySeparatorChar)) Then
                File.Delete(Application.StartupPath & CHART_EXE_BO_FILE_NAME.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Has the signature of an Application.ThreadException handler. It writes the exception details
    ''' to the trace output and does not rethrow.
    ''' </summary>
    Public Sub UnHandledException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)

        ' In the .NET Framework, Debug.Listeners and Trace.Listeners are the same collection. This
        ' check therefore skips logging only when every listener, including the default one, has
        ' been removed.
        If Debug.Listeners.Count > 0 Then
            Trace.WriteLine("************Exception*****************")
            Trace.WriteLine("**Time Of Exception**" + DateTime.Now.ToString() + "**")
            ' Writes the exception's full ToString first, then its parts one by one, so the stack
            ' trace appears twice in the log.
            Trace.WriteLine(e.Exception)
            Trace.WriteLine("*******Exception Details**************")
            Trace.WriteLine("UnHandledException : ")
            Trace.WriteLine("Source : " & e.Exception.Source)
            Trace.WriteLine("Message : " & e.Exception.Message)
            Trace.WriteLine("TargetSite.Name : " & e.Exception.TargetSite.Name)
            Trace.WriteLine("StackTrace : " & e.Exception.StackTrace)
            Trace.WriteLine("**************************************")
        End If

    End Sub
    ''' <summary>
    ''' 23 Jan 2012
    ''' It will save the current user setting depending on the LDB parameters
    ''' </summary>
    Public Function SaveSettings() As Boolean
        ' Either LDB flag sends the save to SaveUserSettingsSQL. Only when both are False does
        ' SaveUserSettings run. The chosen routine's result is returned unchanged.
        If gblnLDBSelf OrElse gblnLDBAll Then
            'Save to Sqlite
            Return SaveUserSettingsSQL()
        Else
            Return SaveUserSettings()
        End If

    End Function
    Public Function SaveUserSettings() As Boolean
        Try
            ' With no login details, or a UserId of 0, nothing is written and the result is False.
            If gobjUtilityLoginDetails Is Nothing OrElse gobjUtilityLoginDetails.UserId = 0 Then Return False
            ' Opens the settings table for this user before any key is written. Every
            ' SetValueForKey below uses the same connection and user id.
            UserSettings.OpenTable(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
            ' A blank or all-space default exchange is replaced by the exchange string for
            ' EX_NSE_VALUE. The global variable itself is changed, not only the stored value. If
            ' gstrDefaultExchange is Nothing, Trim throws and the Catch returns False before any
            ' key is written.
            If gstrDefaultExchange.Trim.Length <= 0 Then gstrDefaultExchange = gobjUtilityEMS.GetExchangeString(Constants.General.EX_NSE_VALUE)
            ' Keys are written one at a time with no shown transaction. If a later call throws,
            ' the keys already written stay saved, even though the method returns False. Some
            ' values are passed as they are, while others, including many booleans, go through
            ' ToString and are stored as "True" or "False".
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultMarket, gstrDefaultExchange)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.UseDefaultOrderDQ, gblnUseDefaultDQ)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.UseDefaultOrderDQPercentage, gblnUseDefaultDQPercent)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.UseDefaultOrderPice, gblnUseDefaultPrice)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.UseDefaultOrderQuantity, gblnUseDefaultQuantity)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.UseDefaultOrderProtectionPercentage, gblnUseDefaultProtectionPercentage)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultOrderEntryPrice, glngDefaultPrice)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultOrderEntryQuantity, glngDefaultQuantity)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultOrderEntryDQ, glngDefaultDisclosedQuantity)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultDQPercentage, glngDQPercentage)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultOrderEntryProtectionPercentage, glngDefaultProtectionPercentage)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultProClientSelection, gblnDefaultSettingOfProClientIfApplicable)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultMarketWatch, gobjUtilityLoginDetails.DefaultMWID)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DelayInScripSearchInMW, glngScripSearchTimeDelayInMilliSeconds)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MaxOrderQuantity, gstrMaxOrderQuantity)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MinOrderQuantity, gstrMinOrderQuantity)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MaxOrderValue, gstrMaxOrderValue)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowAdminPopUp, gblnShowAdminPopUp.ToString())
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DisableConfirmationPopUp, gblnDisableConfirmationPopUp.ToString())
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowDownloadScriptsWarningOnLogin, gblnShowDownloadScriptsWarningOnLogin.ToString())
            ' The settings come not only from globals but also from shared members of other
            ' classes, such as BuySellControl, frmMultiLegMW, frmMarketByPrice and
            ' TradeTickerSettings. Their current values at the time of the call are what gets
            ' saved.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.RetainClient, OrderEntry.BuySellControl.RETAIN_CLIENT.ToString())
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ReportAccountPrefix, gstrRptAccountPrefix)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.AccountPrefix, gstrAccountPrefix)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.RefreshBooksOnBroadcast, gblnRefreshBooksOnBroadcast.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.RefreshMTMInNetPostion, gblnRefreshMTM.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowOnlineMTMPL, gblnOnlineMTMPL.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowSquareOffInNetPosition, gblnShowSquareOffInNetPosition)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowCancelAllInOrderBook, gblnShowCancelAllInOrderBook)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.FloatingIndices, gblnFloatingIndices.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.HighlightedDecimal, gintHighlightedDecInMBPMW.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DelayInUserSearch, glngUserSearchTimeDelayInMilliSeconds)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DisplaySelectedContractInAdd, gblnDisplaySelectedContractInAdd.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.OrdRetentionStatus, gstrOrdRetentionStatus)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DoNotCloseMWonLock, gblnDoNotCloseMWonLock.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.SaveWindowLocationAndState, gblnSaveWindowLocationAndState.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.SetBlankBackOfficeId, gblnSetBlankBankOfficeId.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ArbitrageOrderPriceType, gstrArbitrageOrderPriceType)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ArbitrageOrderVolumeType, gstrArbitrageOrderVolumeType)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ArbitrageOrderVolumeValue, gstrArbitrageOrderVolumeValue)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ControlOnOrderEntry, gblnControlOnOrderEntry.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.CustomOrderEntryKeys, gblnCustomOrderEntryKeys.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.PromptUserInTGroup, gblnPromptIf_T_GroupScrip.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.CustomOrderKey1, gstrOrderKey1)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.CustomOrderKey2, gstrOrderKey2)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowOrderDetails, gblnShowOrderDetails.ToString) 'added on 2/26/10 for Relationship pages. 
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.FocusOnOrderControl, gstrSetFocusOnControl) 'added on 09/20/10
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.AlwaysUseDefaultExchange, OrderEntry.BuySellControl.ALWAYS_USE_DEFAULT_EXCHANGE.ToString) 'added on 10/08/10.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowSingleLineBroadCast, gblnShowSingleLineBroadCast.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.SelectedInteractiveMessageFont, gobjInteractiveMessageFont.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.SelectedIndicesFont, gobjIndicesFont.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.BUYConfirmMsgColor, gstrBUYConfirmMsgColor.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.SELLConfirmMsgColor, gstrSELLConfirmMsgColor.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.BUYTradeMsgColor, gstrBUYTradeMsgColor.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.SELLTradeMsgColor, gstrSELLTradeMsgColor.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MBPBuyFOREColor, gobjMBPBuyForeColor.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MBPSellFOREColor, gobjMBPSellForeColor.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MBPBuyBackGroundColor, gobjMBPBuyBackColor.ToString) 'added on 7/27/11.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MBPSellBackGroundColor, gobjMBPSellBackColor.ToString) 'added on 7/27/11.
            'Save value of backoffice id of previous order.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.AccountCode, OrderEntry.BuySellControl.BACKOFFICE_ID_OF_PREVIOUS_ORDER)
            ' The status-strip time and colour settings are saved through ToString, the same way
            ' as the message colours above.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.TimeInStatusStripDefault, gblnTimeInStatusStripDefault.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.TimeInStatusStripForeGroundColor, gstrTimeInStatusStripForeColor.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.TimeInStatusStripBackGroundColor, gstrTimeInStatusStripBackColor.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DownloadClientMasterOnLogin, gblnDownloadClientMasterOnLogin.ToString)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.BeepOnTrade, gblnBeepOnTrade.ToString)
            'Multileg settings
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowHeader, frmMultiLegMW.SHOW_HEADER)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowTitleBar, frmMultiLegMW.SHOW_TITLE_BAR)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MBPConcise, frmMarketByPrice.ShowConciseMBP)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.MBPHideGridLines, frmMarketByPrice.HideGridLines)
            'For remembering settings in showing trade ticker window
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowTradeTicker, TradeTickerSettings.ShowTradeTicker.ToString())
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.TradeTickerNoOfPanels, TradeTickerSettings.NoOfPanels)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.TradeTickerBuyColor, TradeTickerSettings.BuyColor)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.TradeTickerSellColor, TradeTickerSettings.SellColor)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ShowSymbolColor, MultiLegMW.MultiLegMW.ShowSymbolColor)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.UseColoredReports, gblnUSEColorReports)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.FreezeKeyBooks, gblnFeezeKeyBooks)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.ResizeMainWindow, gblnResizeMainWindow)
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.AutoShowExchangeTime, gblnAutoShowExchangeTime) 'For Showing Exchange time in bottom.
            ' Reads the indices from the main form at save time. If gfrmMDIMain is Nothing, this
            ' throws and the method returns False, after every earlier key has already been
            ' written.
            UserSettings.SetValueForKey(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, UserSettings.DefaultIndices, gfrmMDIMain.GetIndicesByTag()) 'TAG : DEFAULT_INDICES_ON_SAVE_USERSETTING Do not remove
            ' The window layout is saved only when the user has chosen to keep window location and
            ' state. That choice itself was already stored as a key above. The window table is
            ' opened for the user before the layout is written.
            If gblnSaveWindowLocationAndState Then
                UserWindowSettings.OpenTable(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
                UserWindowSettings.SaveWindowsLocationAndSize(gobjSQLLiteUserScreenFieldsCon, GUI.FormDetails.WindowsLocationAndSize, True)
            End If
            ' True is reached only when every write above completed without an exception.
            Return True
        Catch ex As Exception
            ' A failure is only traced with its message. Control then falls through the empty
            ' Finally to the final Return False.
            Trace.WriteLine("Error in SaveUserSettings : " & ex.Message)
        Finally
        End Try
        Return False
    End Function
End Module
