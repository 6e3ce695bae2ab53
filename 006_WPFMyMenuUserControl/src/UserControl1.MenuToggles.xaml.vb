' Drives the ribbon and application menus of this user control: it shows or collapses menu items
' and tabs from flags, exchange settings and login details, renames some headers, and keeps the
' Window and Useful Links lists. Several methods write to the same items: mntAdmin, tabAdmin,
' mntAdminMTMUser, mntAdminExchangeLimit and mntFileBuy/mntFileSell. Whichever of them runs last
' decides what the user sees, so callers must apply them in a deliberate order. The open-window
' entries share state across methods: marraylist holds the names already added, and mntWindow
' keeps four leading entries that the window methods never touch. Removing a quick-access item
' acts on the menu item held in mobjappMenuItem and then rewrites the saved quick menus.
Imports Constants
Imports System.Windows.Controls.Ribbon
Imports Utilities

Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

#Region "Global Varibles"

#End Region

#Region "Private methods"
    ''' <summary>
    ''' Runs on every visibility change of tabAdmin. EnableDisableAdmin and the ShowHide methods
    ''' cause such changes, and each one expands the ribbon again so the tab change is not hidden
    ''' inside a minimized ribbon.
    ''' </summary>
    Private Sub tabQuickAccess_IsVisibleChanged(ByVal sender As System.Object, ByVal e As System.Windows.DependencyPropertyChangedEventArgs) Handles tabAdmin.IsVisibleChanged
        MyRibbon.IsMinimized = False
    End Sub

    ''' <summary>
    ''' Removes the menu item last stored in mobjappMenuItem from the ribbon group its name points
    ''' to, then saves the remaining quick menus.
    ''' </summary>
    Private Sub Remove_OnClick(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim mobjMenuItem As RibbonMenuItem = mobjappMenuItem
        ' Nothing is stored when no item was picked for the context menu, so there is nothing to
        ' remove or save.
        If mobjMenuItem Is Nothing Then
            Exit Sub
        End If
        'Removing menus from right click remove option 
        If mobjMenuItem.Name.Contains("QuickAccess") Then
            ' Only the first matching name test is used, so the order of tests matters. For
            ' example, a name containing both "QuickAccess" and "File" is removed from
            ' rgQuickAccess only. A name matching no test removes nothing but still triggers the
            ' save below.
            rgQuickAccess.Items.Remove(mobjMenuItem)
        ElseIf mobjMenuItem.Name.Contains("File") Then
            rgFile.Items.Remove(mobjMenuItem)
        ElseIf mobjMenuItem.Name.Contains("View") Then
            rgView.Items.Remove(mobjMenuItem)
        ElseIf mobjMenuItem.Name.Contains("Admin") Then
            rgAdmin.Items.Remove(mobjMenuItem)
        ElseIf mobjMenuItem.Name.Contains("Tools") Then
            rgTools.Items.Remove(mobjMenuItem)
        ElseIf mobjMenuItem.Name.Contains("ATS") Then
            rgAts.Items.Remove(mobjMenuItem)
        ElseIf mobjMenuItem.Name.Contains("Employee") Then
            rgEmployee.Items.Remove(mobjMenuItem)
        End If
        mobjMenuItem = Nothing

        'Removing added menu into xml file
        WriteQuickMenusInFile()
    End Sub

#End Region

#Region "Public methods "
    ''' <summary>
    ''' Appends a Useful Links entry that keeps its URL in Tag for the click handler. There is no
    ''' duplicate check, so adding the same name twice gives two entries.
    ''' </summary>
    Public Sub AddUsefullLinks(ByVal pstrLinkName As String, ByVal pstrLinkUrl As String)
        Dim menItem As New RibbonApplicationMenuItem

        menItem.Header = pstrLinkName
        menItem.IsCheckable = True
        menItem.Tag = pstrLinkUrl
        ' Clearing the context menu keeps the right-click Remove option off link entries.
        menItem.ContextMenu = Nothing

        AddHandler menItem.Click, AddressOf NewLink_onClicked
        AddHandler menItem.GotFocus, AddressOf GotFocusLink

        mntUsefullLinks.Items.Add(menItem)
    End Sub

    ''' <summary>
    ''' Adds one Window-menu entry per window name. The name also becomes the item's Name and Tag,
    ''' which CheckActiveWindow and RemoveCosedWindow later match against.
    ''' </summary>
    Public Sub AddOpenWindows(ByVal pstrWindowName As String, ByVal pstrHeader As String)
        ' marraylist remembers every name added here, so a second call with the same window name
        ' returns without creating another entry.
        If marraylist.Contains(pstrWindowName) = True Then
            Exit Sub
        End If

        marraylist.Add(pstrWindowName)
        Dim menItem As New RibbonApplicationMenuItem

        menItem.Header = pstrHeader
        menItem.Name = pstrWindowName
        menItem.IsCheckable = True
        menItem.Tag = pstrWindowName
        menItem.ContextMenu = Nothing

        AddHandler menItem.Click, AddressOf ActivateWindow_onClicked

        mntWindow.Items.Add(menItem)
    End Sub

    ''' <summary>
    ''' Checks the entry for the active window and unchecks all others. It also drops entries whose
    ''' key in parray is the window name followed by ",False".
    ''' </summary>
    Public Sub CheckActiveWindow(ByVal pstrWindowName As String, ByVal parray As Hashtable)
        Dim menItem As RibbonApplicationMenuItem
        ' Walks backwards so that RemoveAt does not shift the indexes still to be visited. It
        ' stops at index 4, leaving entries 0 to 3 untouched. For example, with 7 items it visits
        ' 6, 5 and 4, and with 4 or fewer it visits none.
        For intLoopCounter As Int32 = mntWindow.Items.Count - 1 To 4 Step -1
            ' The implicit conversion expects every entry from index 4 onward to be a
            ' RibbonApplicationMenuItem; any other item type fails here at run time.
            menItem = mntWindow.Items.Item(intLoopCounter)
            If menItem.Name = pstrWindowName Then
                menItem.IsChecked = True
            Else
                menItem.IsChecked = False
            End If
            If parray IsNot Nothing Then
                ' For example, window "frmOrders" is removed when parray holds the key
                ' "frmOrders,False".
                If parray.Contains(menItem.Name + ",False") Then
                    mntWindow.Items.RemoveAt(intLoopCounter)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes every Window-menu entry past the first four whose Name equals the given window name.
    ''' </summary>
    Public Sub RemoveCosedWindow(ByVal pstrWindowName As String)
        Dim obj As New ArrayList

        ' Matches are collected first and removed afterwards, because removing inside this
        ' ascending loop would shift later items and skip some of them.
        For intLoopCounter As Int32 = 4 To mntWindow.Items.Count - 1
            If (CType(mntWindow.Items.Item(intLoopCounter), RibbonApplicationMenuItem)).Name = pstrWindowName Then
                obj.Add(mntWindow.Items.Item(intLoopCounter))
            End If
        Next

        If obj IsNot Nothing Then
            For intLoopCounter As Int32 = 0 To obj.Count - 1
                mntWindow.Items.Remove(obj.Item(intLoopCounter))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sizes the ribbon and quick toolbar 80 units wider than the given width. The header label is
    ''' narrowed to leave room for three buttons. For example, 1000 with a button ActualWidth of 30
    ''' gives 1080, 1080 and 1000 - 70 - 90 = 840. ActualWidth is 0 before the button is laid out,
    ''' which makes the label 930.
    ''' </summary>
    Public Sub setwidth(ByVal pintWidth As Integer)
        MyRibbon.Width = pintWidth + 80
        RQuickToolBar.Width = pintWidth + 80
        lblHeader.Width = pintWidth - 70 - (3 * btnloutQ.ActualWidth)
    End Sub

    ''' <summary>
    ''' The Download TouchLine Scripts item is shown only when the flag is True.
    ''' </summary>
    Public Sub EnableDisableTouchline(ByVal lblUsingLocalMW As Boolean)
        If lblUsingLocalMW = True Then
            mntFileDownloadTouchLineScripts.Visibility = Windows.Visibility.Visible
        Else
            mntFileDownloadTouchLineScripts.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Public Sub EnableDisableInstitutionalTrades(ByVal gstrExchLimitMemType As String)
        ' The test trims and ignores case, so " t" or "c " also show Institutional Trades. A
        ' Nothing argument throws here.
        If gstrExchLimitMemType.Trim.ToUpper = "T" OrElse gstrExchLimitMemType.Trim.ToUpper = "C" Then
            mntViewInstitutionalTrades.Visibility = Windows.Visibility.Visible
        Else
            mntViewInstitutionalTrades.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Public Sub EnableDisableLDB(ByVal gblnLDBAll As Boolean, ByVal gblnLDBSelf As Boolean)
        ' Either LDB permission is enough to show the LDB Summary item.
        If gblnLDBAll Or gblnLDBSelf Then
            mntToolsLDBSummary.Visibility = Windows.Visibility.Visible
        Else
            mntToolsLDBSummary.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Collapses Deposit Transactions every time it runs, whatever the caller's state; no method
    ''' here shows it again.
    ''' </summary>
    Public Sub EnableDisableMenuBasedOnMemberType()

        mntAdminDepositTransactions.Visibility = Windows.Visibility.Collapsed

    End Sub

    'Enable disable Admin menu
    Public Sub EnableDisableAdmin(ByVal isVisible As Boolean)
        ' The Admin menu and the Admin tab always change together; the tab change also fires the
        ' IsVisibleChanged handler above.
        If isVisible = True Then
            mntAdmin.Visibility = Windows.Visibility.Visible
            tabAdmin.Visibility = Windows.Visibility.Visible
        Else
            mntAdmin.Visibility = Windows.Visibility.Collapsed
            tabAdmin.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Public Sub EnableDisableEmployee(ByVal isVisible As Boolean)
        ' The Employee menu and tab are kept in step the same way as the Admin pair.
        If isVisible = True Then
            mntEmployee.Visibility = Windows.Visibility.Visible
            tabEmployee.Visibility = Windows.Visibility.Visible
        Else
            mntEmployee.Visibility = Windows.Visibility.Collapsed
            tabEmployee.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Only collapses these items; nothing in this class makes them visible again.
    ''' </summary>
    Public Sub DisableMenusWhenIVRS()
        'Disabling Menu if it is IVRS...
        mntToolsDownloadClientMaster.Visibility = Windows.Visibility.Collapsed
        mntATSAutoQuoteentry.Visibility = Windows.Visibility.Collapsed
    End Sub

    'Enable disable Menus based on NCDEX
    Public Sub EnableDisableMenusWhenNCDEXPresent(ByRef gobjUtilityEMS As UtilitiesHelper.UtilityEMS)
        ' Sets each exchange-dependent item from the exchange, market or segment validity checks
        ' of the UtilityEMS object.
        Dim lblnVisible As Boolean

        'View Menus
        lblnVisible = gobjUtilityEMS.IsValidExchange(General.EX_BSE_VALUE)
        If lblnVisible = True Then
            mntViewBSEAuction.Visibility = Windows.Visibility.Visible
        Else
            mntViewBSEAuction.Visibility = Windows.Visibility.Collapsed
        End If

        lblnVisible = gobjUtilityEMS.IsValidExchange(General.EX_NSE_VALUE)
        If lblnVisible = True Then
            mntViewNSEAuction.Visibility = Windows.Visibility.Visible
        Else
            mntViewNSEAuction.Visibility = Windows.Visibility.Collapsed
        End If

        'File Menu 

        If gobjUtilityEMS.IsValidExchange(General.EX_BSE_VALUE) = True OrElse gobjUtilityEMS.IsValidExchange(General.EX_NSE_VALUE) = True Then
            ' Scrip is shown when either BSE or NSE is valid, unlike the auction items, which each
            ' need their own exchange.
            mntFileScrip.Visibility = Windows.Visibility.Visible
        Else
            mntFileScrip.Visibility = Windows.Visibility.Collapsed
        End If

        ' Both checks must pass: NCDEX warehouse details need the NCDEX exchange and the
        ' commodities market.
        lblnVisible = gobjUtilityEMS.IsValidExchange(General.EX_NCDEX_VALUE) = True AndAlso gobjUtilityEMS.IsValidMarket(General.MKT_COMMODITIES_VALUE) = True
        If lblnVisible = True Then
            mntViewWareHouseDetails.Visibility = Windows.Visibility.Visible
        Else
            mntViewWareHouseDetails.Visibility = Windows.Visibility.Collapsed
        End If

        'NMCE
        lblnVisible = gobjUtilityEMS.IsValidExchange(General.EX_NMCE_VALUE) = True AndAlso gobjUtilityEMS.IsValidMarket(General.MKT_COMMODITIES_VALUE) = True
        If lblnVisible = True Then
            mntViewNMCEWarehouse.Visibility = Windows.Visibility.Visible
        Else
            mntViewNMCEWarehouse.Visibility = Windows.Visibility.Collapsed
        End If

        ' Spot Price needs both NSE and the currency market.
        lblnVisible = (gobjUtilityEMS.IsValidExchange(General.EX_NSE_VALUE)) AndAlso (gobjUtilityEMS.IsValidMarket(General.MKT_CURRENCY_VALUE))
        If lblnVisible = True Then
            mntViewSpotPrice.Visibility = Windows.Visibility.Visible
        Else
            mntViewSpotPrice.Visibility = Windows.Visibility.Collapsed
        End If
        If gobjUtilityEMS.IsValidExchange(General.EX_BSE_VALUE) AndAlso gobjUtilityEMS.IsValidMarket(General.MKT_DERIVATIVE_VALUE) = True Then
        End If

        ' The options segment governs the exercise entry and exercise list items together.
        If gobjUtilityEMS.IsValidSegment(General.SGT_OPTIONS_VALUE) = True Then
            mntFileExercise.Visibility = Windows.Visibility.Visible
            mntViewListExercise.Visibility = Windows.Visibility.Visible
        Else
            mntFileExercise.Visibility = Windows.Visibility.Collapsed
            mntViewListExercise.Visibility = Windows.Visibility.Collapsed
        End If

        ' Buy and Sell are forced visible at the end of this method. If it runs after
        ' EnableDisableMenusExchLimitMemTypeC, it reverses that method's collapse.
        mntFileBuy.Visibility = Windows.Visibility.Visible
        mntFileSell.Visibility = Windows.Visibility.Visible

    End Sub

    'Enable disable Menus 
    Public Sub EnableDisableMenusExchLimitMemTypeC()
        ' Collapses Batch, Buy and Sell; a later call to EnableDisableMenusWhenNCDEXPresent shows
        ' Buy and Sell again.
        mntFileBatch.Visibility = Windows.Visibility.Collapsed
        mntFileBuy.Visibility = Windows.Visibility.Collapsed
        mntFileSell.Visibility = Windows.Visibility.Collapsed
    End Sub

    'Naming of Menus Headers at runtime
    Public Sub RuntimeNamingOfMenus(ByRef gobjUtilityEMS As UtilitiesHelper.UtilityEMS)
        'View Menus
        mntViewBSEAuction.Header = gobjUtilityEMS.GetExchangeString(General.EX_BSE_VALUE) & " Auctions"
        ' Headers are the exchange's display string followed by " Auctions", so they follow
        ' whatever name GetExchangeString returns.
        mntViewNSEAuction.Header = gobjUtilityEMS.GetExchangeString(General.EX_NSE_VALUE) & " Auctions"

    End Sub

    Public Sub EnableDisableSetting(ByVal gblnProfiles As Boolean, ByVal gblnRolesAndActions As Boolean)
        ' The Profiles item simply follows its flag.
        If gblnProfiles Then
            mntAdminProfiles.Visibility = Windows.Visibility.Visible
        Else
            mntAdminProfiles.Visibility = Windows.Visibility.Collapsed
        End If

        If gblnRolesAndActions Then
            mntAdminRolesAndActions.Visibility = Windows.Visibility.Visible
            mntAdminRolesAndUsers.Visibility = Windows.Visibility.Visible
        ElseIf UtilitiesHelper.UtilityLoginDetails.GETInstance.UserType <> Constants.UserBean.USER_TYPE_ADMINISTRATOR Then
            mntAdminRolesAndActions.Visibility = Windows.Visibility.Collapsed
            mntAdminRolesAndUsers.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Shows or collapses Order/Trade Messages directly from the flag.
    ''' </summary>
    Public Sub EnableDisableOrderTradeMessage(ByVal pblnisVisible As Boolean)
        If pblnisVisible = True Then
            mntViewOrderTradeMessages.Visibility = Windows.Visibility.Visible
        Else
            mntViewOrderTradeMessages.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Public Sub ShowHideMTMBlockedUsers(ByVal pblnHasSubUsers As Boolean, ByVal gblnIS_USE As Boolean, ByVal gstrExchLimitMemType As String, ByVal gobjUtilityLoginDetails As UtilitiesHelper.UtilityLoginDetails, ByVal gstrExchLimitTrdCd As String)
        ' MTM Blocked Users is shown here only when IS_USE is set, the member type is not "C" in
        ' any case, and the user has sub-users. That path also reveals the Admin menu and tab.
        If gblnIS_USE Then
            If UCase(gstrExchLimitMemType) <> "C" Then
                If pblnHasSubUsers Then
                    mntAdmin.Visibility = Windows.Visibility.Visible
                    tabAdmin.Visibility = Windows.Visibility.Visible
                    mntAdminMTMUser.Visibility = Windows.Visibility.Visible
                Else
                    mntAdminMTMUser.Visibility = Windows.Visibility.Collapsed
                End If
            Else
                mntAdminMTMUser.Visibility = Windows.Visibility.Collapsed
            End If
        Else
            mntAdminMTMUser.Visibility = Windows.Visibility.Collapsed
        End If

        ' Administrators, and a login id equal to member type plus trade code, always get the MTM
        ' item, overriding the result above. For example, "T" and "123" match login "T123". This
        ' comparison is case-sensitive, unlike the one in ShowHideExchLimitMenu.
        If gobjUtilityLoginDetails.UserType = Constants.UserBean.USER_TYPE_ADMINISTRATOR OrElse gobjUtilityLoginDetails.UserLoginId = gstrExchLimitMemType & gstrExchLimitTrdCd Then
            'View/CTCL User Screen
            mntAdmin.Visibility = Windows.Visibility.Visible
            tabAdmin.Visibility = Windows.Visibility.Visible
            mntAdminMTMUser.Visibility = Windows.Visibility.Visible
        End If

    End Sub

    'Show hide ExchLimit by MemberType & Is_use check 
    Public Sub ShowHideExchLimitMenu(ByVal pblnDynamicmenu As Boolean, ByVal pblnShowExchLimit As Boolean, ByVal pblnIS_USE As Boolean, ByVal gstrExchLimitMemType As String, ByVal pobjUtilityLoginDetails As UtilitiesHelper.UtilityLoginDetails, ByVal gstrExchLimitTrdCd As String)
        Dim lstrExchLimitTmTrd As String

        ' Nothing in this block runs for dynamic menus or when IS_USE is False; only the
        ' administrator override and the focus steps below still apply.
        If pblnDynamicmenu = False Then
            If pblnIS_USE = True Then  'Is_use check for enable disable exchange limit navigational menu
                mntAdminMTMUser.Visibility = Windows.Visibility.Collapsed
                lstrExchLimitTmTrd = gstrExchLimitMemType & gstrExchLimitTrdCd
                ' The show-limit flag wins over member type: when it is False, the limit item is
                ' collapsed whatever the login.
                If pblnShowExchLimit = False Then
                    mntAdminExchangeLimit.Visibility = Windows.Visibility.Collapsed
                ElseIf UCase(gstrExchLimitMemType) = "C" Then
                    'CM Login 
                    'View/CTCL User Screen
                    For intCOunter As Integer = 0 To mntAdmin.Items.Count - 1
                        mntAdmin.Items.Item(intCOunter).Visibility = Windows.Visibility.Collapsed
                    Next
                    mntAdminSendMessages.Visibility = Windows.Visibility.Visible
                    mntAdmin.Visibility = Windows.Visibility.Visible
                    tabAdmin.Visibility = Windows.Visibility.Visible
                    mntAdminExchangeLimit.Visibility = Windows.Visibility.Visible
                    mntAdminExchangeLimit.Header = "Clearing Member Limit"
                    mntAdminMTMUser.Visibility = Windows.Visibility.Collapsed
                Else 'TM Login 
                    ' An ordinary member login, with type "N" or empty and a login id equal to the
                    ' trade code, matches here and leaves all items unchanged.
                    If ((UCase(gstrExchLimitMemType) = "N" OrElse gstrExchLimitMemType.Length = 0) AndAlso pobjUtilityLoginDetails.UserLoginId = gstrExchLimitTrdCd) Then   ' Member Login
                    ElseIf (UCase(gstrExchLimitMemType) = "T" AndAlso UCase(pobjUtilityLoginDetails.UserLoginId) = UCase(lstrExchLimitTmTrd)) Then 'TM Admin Login
                        'View/CTCL User Screen
                        mntAdmin.Visibility = Windows.Visibility.Visible
                        tabAdmin.Visibility = Windows.Visibility.Visible
                        mntAdminExchangeLimit.Visibility = Windows.Visibility.Visible
                        mntAdminExchangeLimit.Header = "Trading Member Limit"
                        mntAdminMTMUser.Visibility = Windows.Visibility.Visible
                    Else ' TM User Login 
                        mntAdminExchangeLimit.Visibility = Windows.Visibility.Collapsed
                        mntAdminExchangeReports.Visibility = Windows.Visibility.Collapsed
                    End If
                End If
            End If
        End If
        ' Administrators get MTM Blocked Users back even after the collapses above.
        If Not pobjUtilityLoginDetails Is Nothing AndAlso pobjUtilityLoginDetails.UserType = Constants.UserBean.USER_TYPE_ADMINISTRATOR Then
            mntAdminMTMUser.Visibility = Windows.Visibility.Visible
        End If
        ' Focus moves down the chain from the control to the ribbon, then the quick-access group,
        ' then its first item. The first item must be a Control, or the cast below fails.
        Me.Focusable = True
        Me.Focus()
        MyRibbon.Focus()
        rgQuickAccess.Focusable = True
        rgQuickAccess.Focus()

        Me.Focusable = True

        If rgQuickAccess.Items.Count > 0 Then
            CType(rgQuickAccess.Items(0), System.Windows.Controls.Control).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the limit method but acts only when IS_USE is False. The Exchange Reports item is
    ''' shown only to the login whose id equals member type plus trade code, compared without case.
    ''' </summary>
    Public Sub ShowHideExchangeReportMenu(ByVal pblnDynamicmenu As Boolean, ByVal pblnShowExchLimit As Boolean, ByVal pblnIS_USE As Boolean, ByVal gstrExchLimitMemType As String, ByVal pobjUtilityLoginDetails As UtilitiesHelper.UtilityLoginDetails, ByVal gstrExchLimitTrdCd As String)
        Dim lstrExchLimitTmTrd As String

        If pblnDynamicmenu = False Then
            lstrExchLimitTmTrd = gstrExchLimitMemType & gstrExchLimitTrdCd
            If pblnIS_USE = False Then  'Is_use check for enable disable exchange limit navigational menu
                ' An ordinary member login hides Exchange Reports and leaves early, skipping the
                ' Admin menu changes below.
                If ((UCase(gstrExchLimitMemType) = "N" OrElse gstrExchLimitMemType.Length = 0) AndAlso pobjUtilityLoginDetails.UserLoginId = gstrExchLimitTrdCd) Then
                    mntAdminExchangeReports.Visibility = Windows.Visibility.Collapsed                       ' Member Login           
                    Return
                End If

                If UCase(pobjUtilityLoginDetails.UserLoginId) = UCase(lstrExchLimitTmTrd) Then
                    ' As in the limit method, a clearing member's Admin items are all collapsed
                    ' except Send Messages before Exchange Reports is shown.
                    If UCase(gstrExchLimitMemType) = "C" Then
                        'CM Login' 

                        'View/CTCL User Screen
                        For intCOunter As Integer = 0 To mntAdmin.Items.Count - 1
                            mntAdmin.Items.Item(intCOunter).Visibility = Windows.Visibility.Collapsed
                        Next
                        mntAdminSendMessages.Visibility = Windows.Visibility.Visible
                    End If
                    mntAdmin.Visibility = Windows.Visibility.Visible
                    tabAdmin.Visibility = Windows.Visibility.Visible
                    mntAdminExchangeReports.Visibility = Windows.Visibility.Visible
                Else
                    mntAdminExchangeReports.Visibility = Windows.Visibility.Collapsed
                End If
            Else
                ' When IS_USE is True, this method only hides Exchange Reports.
                mntAdminExchangeReports.Visibility = Windows.Visibility.Collapsed
            End If
        End If
    End Sub

    ''' <summary>
    ''' The quick-toolbar and ribbon reconnect buttons are always enabled or disabled together.
    ''' </summary>
    Public Sub EnableDisableReconnect(ByVal pblnIsEnable As Boolean)
        If pblnIsEnable Then
            btnreconnectQ.IsEnabled = True
            rbtnreconnect.IsEnabled = True
        Else
            btnreconnectQ.IsEnabled = False
            rbtnreconnect.IsEnabled = False
        End If
    End Sub

#End Region

End Class
