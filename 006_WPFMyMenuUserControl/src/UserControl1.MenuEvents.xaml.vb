' Turns clicks on ribbon menu items into events of the same name for subscribers to act on, and
' holds the few menu actions that do work inside the control. RemoveSelectedLink_onClicked removes
' checked useful links and reports the links that remain. WriteLinkToFile writes text under the
' folder that CreateContexMenu(path) stores in pstrPath, so that overload must run first. The
' right-button-up handler stores the right-clicked item in mobjappMenuItem. AddToQuickAccess_Click
' and AddToMenuToolBar_Click then copy that item into the quick access group or a ribbon group,
' and they clear the field on every exit path.
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Xml.XPath
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Windows.Controls
Imports System.Windows.Controls.Ribbon


Partial Public Class UserControl1
    Inherits UserControl

    '------------------------------------------File Menu----------------------------------------------------------------
#Region "File Menu Events"
    ''' <summary>
    ''' Like every *_onClicked handler in these regions, this only raises the matching event with no
    ''' arguments and keeps no state. Any exception thrown by a subscriber passes back through
    ''' RaiseEvent to the caller.
    ''' </summary>
    Private Sub TurnOverSummary_onClicked()
        RaiseEvent TurnOverSummary_Clicked()
    End Sub

    Private Sub LimitsSummary_onClicked()
        RaiseEvent LimitsSummary_Clicked()
    End Sub

    Private Sub UserExchangeIdentifier_onClicked()
        RaiseEvent UserExchangeIdentifier_Clicked()
    End Sub

    Private Sub EmployeeUsers_onClicked()
        RaiseEvent EmployeeUsers_Clicked()
    End Sub

    Private Sub RolesAndActions_onClicked()
        RaiseEvent RolesAndActions_Clicked()
    End Sub

    Private Sub RolesAndUsers_onClicked()
        RaiseEvent RolesAndUsers_Clicked()
    End Sub

    Private Sub DownloadBankTransaction_onClicked()
        RaiseEvent DownloadBankTransaction_Clicked()
    End Sub

    Private Sub Profiles_onClicked()
        RaiseEvent Profiles_Clicked()
    End Sub

    Private Sub MarkToMarket_onClicked()
        RaiseEvent MarkToMarket_Clicked()
    End Sub

    Private Sub DownloadDepositTransactions_onClicked()
        RaiseEvent DownloadDepositTransactions_Clicked()
    End Sub

    Private Sub DownloadUserPayoutTransaction_onClicked()
        RaiseEvent DownloadUserPayoutTransaction_Clicked()
    End Sub

    Private Sub AddDMATAccountNumber_onClicked()
        RaiseEvent AddDMATAccountNumber_Clicked()
    End Sub

    Private Sub AddUserBankDetails_onClicked()
        RaiseEvent AddUserBankDetails_Clicked()
    End Sub

    Private Sub CancelUnsentOrders_onClicked()
        RaiseEvent CancelUnsentOrders_Clicked()
    End Sub

    Private Sub SecurityGroupDetails_onClicked()
        RaiseEvent SecurityGroupDetails_Clicked()
    End Sub

    Private Sub UserAlertDetails_onClicked()
        RaiseEvent UserAlertDetails_Clicked()
    End Sub

    Private Sub Status_onClicked()
        RaiseEvent Status_Clicked()
    End Sub

    Private Sub AdminReport_onClicked()
        RaiseEvent AdminReport_Clicked()
    End Sub

    Private Sub UserConfigurations_onClicked()
        RaiseEvent UserConfigurations_Clicked()
    End Sub

    Private Sub ViewClientMasters_onClicked()
        RaiseEvent ViewClientMasters_Clicked()
    End Sub

    Private Sub ErrorRectification_onClicked()
        RaiseEvent ErrorRectification_Clicked()
    End Sub

    Private Sub MaintainBankAccount_onClicked()
        RaiseEvent MaintainBankAccount_Clicked()
    End Sub

    Private Sub MaintainDPAccount_onClicked()
        RaiseEvent MaintainDPAccount_Clicked()
    End Sub

    Private Sub DownloadDPRelease_onClicked()
        RaiseEvent DownloadDPRelease_Clicked()
    End Sub

    Private Sub DownloadPaymentRelease_onClicked()
        RaiseEvent DownloadPaymentRelease_Clicked()
    End Sub

    Private Sub Employee_onClicked()
        RaiseEvent Employee_Clicked()
    End Sub

    Private Sub Tools_onClicked()
        RaiseEvent Tools_Clicked()
    End Sub

    Private Sub TransferFunds_onClicked()
        RaiseEvent TransferFunds_Clicked()
    End Sub

    Private Sub FontColorSetting_onClicked()
        RaiseEvent FontColorSetting_Clicked()
    End Sub

    Private Sub Charts_onClicked()
        RaiseEvent Charts_Clicked()
    End Sub

    ''' <summary>
    ''' The blank line before End Sub changes nothing; the handler only raises its event, like the
    ''' others.
    ''' </summary>
    Private Sub BSECharts_onClicked()
        RaiseEvent BSECharts_Clicked()

    End Sub

    Private Sub Chat_onClicked()
        RaiseEvent Chat_Clicked()
    End Sub

    Private Sub SetParameters_onClicked()
        RaiseEvent SetParameters_Clicked()
    End Sub
    Private Sub OpenKeyMap_onClicked()
        RaiseEvent OpenKeyMap_Clicked()
    End Sub

    Private Sub ChangeTransactionPassword_onClicked()
        RaiseEvent ChangeTransactionPassword_Clicked()
    End Sub
    Private Sub ContractMarginFile_onClicked()
        RaiseEvent ContractMarginFile_Clicked()
    End Sub


    Private Sub Settings_onClicked()
        RaiseEvent Settings_Clicked()
    End Sub

    Private Sub DefaultExchange_onClicked()
        RaiseEvent DefaultExchange_Clicked()
    End Sub

    ''' <summary>
    ''' Each exchange entry raises its own event, and nothing here records which exchange was
    ''' picked; tracking a selection is left to whatever handles these events.
    ''' </summary>
    Private Sub NSE_onClicked()
        RaiseEvent NSE_Clicked()
    End Sub
    Private Sub BSE_onClicked()
        RaiseEvent BSE_Clicked()
    End Sub

    Private Sub NCDEX_onClicked()
        RaiseEvent NCDEX_Clicked()
    End Sub
    Private Sub NMCE_onClicked()
        RaiseEvent NMCE_Clicked()
    End Sub
    Private Sub MCX_onClicked()
        RaiseEvent MCX_Clicked()
    End Sub
    Private Sub GBOT_onClicked()
        RaiseEvent GBOT_Clicked()
    End Sub

    Private Sub WindowsMDIChild_onClicked()
        RaiseEvent WindowsMDIChild_Clicked()
    End Sub

    Private Sub MyHistory_onClicked()
        RaiseEvent MyHistory_Clicked()
    End Sub

    Private Sub MyPortFolio_onClicked()
        RaiseEvent MyPortFolio_Clicked()
    End Sub

    Private Sub MyPayOut_onClicked()
        RaiseEvent MyPayOut_Clicked()
    End Sub

    Private Sub ELRANIXFunds_onClicked()
        RaiseEvent ELRANIXFunds_Clicked()
    End Sub
    Private Sub ELRANIXStocks_onClicked()
        RaiseEvent ELRANIXStocks_Clicked()
    End Sub


    Private Sub DownloadOrders_onClicked()
        RaiseEvent DownloadOrders_Clicked()
    End Sub
    Private Sub DownloadTrades_onClicked()
        RaiseEvent DownloadTrades_Clicked()
    End Sub

    Private Sub ChangePassword_onClicked()
        RaiseEvent ChangePassword_Clicked()
    End Sub
    Private Sub LockTerminal_onClicked()
        RaiseEvent LockTerminal_Clicked()
    End Sub
    Private Sub UserSettings_onClicked()
        RaiseEvent UserSettings_Clicked()
    End Sub

    Private Sub LDBSummary_onClicked()
        RaiseEvent LDBSummary_Clicked()
    End Sub
#End Region

#Region "Command Bars"

    ''' <summary>
    ''' The command bar handlers follow the same raise-only pattern as the File menu.
    ''' </summary>
    Private Sub OtherServices_onClicked()
        RaiseEvent OtherServices_Clicked()
    End Sub


    ''Menu items for Downloads
    Private Sub DownloadMasters_onClicked()
        RaiseEvent DownloadMasters_Clicked()
    End Sub
    Private Sub DownloadUpdates_onClicked()
        RaiseEvent DownloadUpdates_Clicked()
    End Sub
    Private Sub KeyMapping_onClicked()
        RaiseEvent KeyMapping_Clicked()
    End Sub

    Private Sub UsefullLinks_onClicked()
        RaiseEvent UsefullLinks_Clicked()
    End Sub

    Private Sub CorporateInformation_onClicked()
        RaiseEvent CorporateInformation_Clicked()
    End Sub

#End Region

#Region "User defined Events"
    Private Sub AddNewLink_onClicked()
        RaiseEvent AddNewLink_Clicked()
    End Sub

    ''' <summary>
    ''' Works in two passes over mntUsefullLinks. The first pass collects the checked items and
    ''' removes them once the scan is done. The second pass builds the text for every checkable item
    ''' still present. Only that text goes out through the event; the file itself is not written
    ''' here.
    ''' </summary>
    Private Sub RemoveSelectedLink_onClicked()
        Dim laCheckedLinks As New ArrayList
        Dim lintCount As Int32
        ' The Int16 counters limit the loops to 32767 items; a larger menu would overflow the
        ' index.
        Dim lintIndex As Int16
        For lintIndex = 0 To Me.mntUsefullLinks.Items.Count - 1
            ' Separators are skipped before the cast because CType to RibbonApplicationMenuItem
            ' would throw on them. Any other non-menu-item type in the list would still throw
            ' here.
            If Not Me.mntUsefullLinks.Items(lintIndex).GetType Is GetType(RibbonSeparator) Then
                If CType(Me.mntUsefullLinks.Items(lintIndex), RibbonApplicationMenuItem).IsCheckable = True Then
                    If CType(Me.mntUsefullLinks.Items.Item(lintIndex), RibbonApplicationMenuItem).IsChecked = True Then
                        laCheckedLinks.Add(Me.mntUsefullLinks.Items(lintIndex))
                    End If
                End If
            End If
        Next
        ' Removal waits until the scan is finished because removing inside the index loop would
        ' shift later items down, so one would be skipped and the upper bound would run past the
        ' end.
        For lintCount = 0 To laCheckedLinks.Count - 1
            Me.mntUsefullLinks.Items.Remove(laCheckedLinks(lintCount))
        Next
        Dim lstrUsefullLinks As New StringBuilder
        Dim lintCounter As Int16
        For lintCounter = 0 To Me.mntUsefullLinks.Items.Count - 1
            If Not Me.mntUsefullLinks.Items(lintCounter).GetType Is GetType(RibbonSeparator) Then
                If CType(Me.mntUsefullLinks.Items(lintCounter), RibbonApplicationMenuItem).IsCheckable = True Then
                    ' Each remaining checkable link becomes one line of the form Header|Tag ending
                    ' in CRLF. For example, header "A" with tag "B" gives "A|B". Items that are
                    ' not checkable, and not separators, are left out of the text even though they
                    ' stay in the menu.
                    lstrUsefullLinks.Append((CType(Me.mntUsefullLinks.Items(lintCounter), RibbonApplicationMenuItem).Header + "|" + CType(Me.mntUsefullLinks.Items.Item(lintCounter), RibbonApplicationMenuItem).Tag))
                    lstrUsefullLinks.Append(vbCrLf)
                End If
            End If

        Next
        ' When no checkable link remains, subscribers receive an empty string.
        RaiseEvent RemoveSelectedLink_Clicked(lstrUsefullLinks.ToString)
    End Sub
#End Region

#Region "Write in File"
    ''' <summary>
    ''' Builds the path as pstrPath, then struser, then the file name, joined by backslashes.
    ''' pstrPath is empty until CreateContexMenu(path) has run. StreamWriter does not create missing
    ''' folders, so the user folder must already exist. With the default of True the content is
    ''' appended; with False the file is replaced.
    ''' </summary>
    Public Sub WriteLinkToFile(ByVal pstrFileName As String, ByVal pstrFileContent As String, Optional ByVal pblnAppendToFile As Boolean = True)

        Dim lsw As StreamWriter = Nothing
        Try

            lsw = New StreamWriter(pstrPath + "\" + struser + "\" + pstrFileName, pblnAppendToFile)
            ' The leading CRLF starts each append on a new line. When the file is overwritten, it
            ' therefore begins with an empty line.
            lsw.Write(vbCrLf)
            lsw.Write(pstrFileContent)
            lsw.Flush()
        Catch ex As Exception
            ' The error is traced and then rethrown, so the caller still sees the failure.
            Trace.WriteLine("Error in WriteLinkToFile" & ex.Message)
            Throw
        Finally
            ' lsw stays Nothing if the StreamWriter constructor threw, so Close is called only on
            ' a writer that was actually opened.
            If lsw Is Nothing = False Then
                lsw.Close()
                lsw = Nothing
            End If
        End Try
    End Sub


#End Region

#Region "Window Menu Events"

    Private Sub Window_onClicked()
        RaiseEvent Window_Clicked()
    End Sub

    Private Sub TileHorizontal_onClicked()
        RaiseEvent TileHorizontal_Clicked()
    End Sub

    Private Sub TileVertical_onClicked()
        RaiseEvent TileVertical_Clicked()
    End Sub

    Private Sub Cascade_onClicked()
        RaiseEvent Cascade_Clicked()
    End Sub

    Private Sub SaveLayout_onClicked()
        RaiseEvent SaveLayout_Clicked()
    End Sub

    Private Sub LoadLayout_onClicked()
        RaiseEvent LoadLayout_Clicked()
    End Sub
#End Region

#Region "Help Menu events"
    Private Sub Help_onClicked()
        RaiseEvent Help_Clicked()
    End Sub

    Private Sub About_onClicked()
        RaiseEvent About_Clicked()
    End Sub

    Private Sub Feedback_onClicked()
        RaiseEvent Feedback_Clicked()
    End Sub
#End Region

#Region "Contract Master Menu Events"
    Private Sub AddBSECurrencyContract_onClicked()
        RaiseEvent AddBSECurrencyContract_Clicked()
    End Sub
    Private Sub AddLimits_onClicked()
        RaiseEvent AddLimits_Clicked()
    End Sub

    Private Sub AddMCXContract_onClicked()
        RaiseEvent AddMCXContract_Clicked()
    End Sub
#End Region

#Region "Context menu items"
    ''' <summary>
    ''' Adds a "Remove" item to the shared ContexMenuRemove and stores the base folder used by
    ''' WriteLinkToFile. A second call adds another "Remove" item with the same name and replaces
    ''' the stored path.
    ''' </summary>
    Public Sub CreateContexMenu(ByVal path As String)
        Dim lobjRbMenuItem As New System.Windows.Controls.Ribbon.RibbonMenuItem()
        lobjRbMenuItem.Name = "cmiRemove"
        lobjRbMenuItem.Header = "Remove"
        AddHandler lobjRbMenuItem.Click, AddressOf Remove_OnClick
        Me.ContexMenuRemove.Items.Add(lobjRbMenuItem)
        pstrPath = path
    End Sub

    ''' <summary>
    ''' This overload builds a new, separate context menu with the same Remove_OnClick wiring. It
    ''' does not touch ContexMenuRemove or pstrPath.
    ''' </summary>
    Public Function CreateContexMenu() As RibbonContextMenu
        Dim lcontext As New System.Windows.Controls.Ribbon.RibbonContextMenu()
        Dim lobjRbMenuItem As New System.Windows.Controls.Ribbon.RibbonMenuItem()
        lobjRbMenuItem.Name = "cmiRemove"
        lobjRbMenuItem.Header = "Remove"
        AddHandler lobjRbMenuItem.Click, AddressOf Remove_OnClick
        lcontext.Items.Add(lobjRbMenuItem)
        Return lcontext
    End Function

#End Region

#Region "Quick Access Toolbar"
    ''' <summary>
    ''' Holds the control that was last right-clicked. It is set only by the right-button-up
    ''' handler, read by both add handlers, and reset to Nothing by them whether the add succeeds,
    ''' is skipped or fails.
    ''' </summary>
    Dim mobjappMenuItem As Control

    ''' <summary>
    ''' This handler is also attached to every copy the add handlers create, so right-clicking a
    ''' copy records that copy too. The cast requires the sender to be a Control.
    ''' </summary>
    Private Sub mntMyMarketWatch_MouseRightButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        mobjappMenuItem = CType(sender, Control)
    End Sub
    ''' <summary>
    ''' There is no Nothing check here. A missing item makes lobjMenu.Name throw, and a
    ''' non-RibbonApplicationMenuItem makes the cast throw; both land in the Catch, which clears the
    ''' field and adds nothing.
    ''' </summary>
    Private Sub AddToQuickAccess_Click(sender As Object, e As RoutedEventArgs)
        Dim lobjMenu As RibbonApplicationMenuItem
        Try
            lobjMenu = CType(Me.mobjappMenuItem, System.Windows.Controls.Ribbon.RibbonApplicationMenuItem)
            Dim lstrName As String
            ' Replace changes every "mnt" in the name to "rmi", and the suffix is added next. For
            ' example, "mntMyMarketWatch" becomes "rmiMyMarketWatchQuickAccess". The suffix lets
            ' the same item also exist in a ribbon group, where the copy is named without it.
            lstrName = lobjMenu.Name.Replace("mnt", "rmi")
            Dim lobjRbMenuItem As New RibbonMenuItem
            lobjRbMenuItem.Name = lstrName + "QuickAccess"

            ' Headers shorter than mintHeaderlength are kept whole; anything else is cut to that
            ' length and then trimmed. With a limit of 10, "Market Watch Summary" becomes "Market
            ' Wat". A header exactly at the limit takes the Substring branch and comes out
            ' unchanged apart from trimming.
            If lobjMenu.Header.ToString.Length < mintHeaderlength Then
                lobjRbMenuItem.Header = lobjMenu.Header.ToString.Trim
            Else
                lobjRbMenuItem.Header = lobjMenu.Header.ToString.Substring(0, mintHeaderlength).Trim
            End If
            lobjRbMenuItem.ImageSource = lobjMenu.ImageSource
            ' The copy reuses the original's Command, so it runs whatever action the original item
            ' has bound to its Command.
            lobjRbMenuItem.Command = lobjMenu.Command
            ' All copies share the single ContexMenuRemove instance rather than each getting its
            ' own menu.
            lobjRbMenuItem.ContextMenu = ContexMenuRemove
            AddHandler lobjRbMenuItem.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
            Dim lintIndex As Integer
            Dim lobjQuickMenuitem As Object
            ' Duplicates are detected by name only. If a copy with the same name exists, the
            ' method returns without adding anything or rewriting the file. An item in the group
            ' that is not a Control makes the cast throw and ends in the Catch.
            For lintIndex = 0 To Me.rgQuickAccess.Items.Count - 1
                lobjQuickMenuitem = Me.rgQuickAccess.Items.Item(lintIndex)
                If CType(lobjQuickMenuitem, Control).Name.Trim = lobjRbMenuItem.Name.Trim Then
                    mobjappMenuItem = Nothing
                    Exit Sub
                End If
            Next


            Me.rgQuickAccess.Items.Add(lobjRbMenuItem)
            ' WriteQuickMenusInFile runs only after a new item has actually been added to the
            ' quick access group.
            WriteQuickMenusInFile()
            mobjappMenuItem = Nothing
        Catch ex As Exception
            ' Errors are swallowed without any trace. Clearing the field keeps a later click from
            ' reusing a stale item.
            mobjappMenuItem = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the quick access path, this checks for an empty selection first. The target group is
    ''' chosen by the first substring that matches, in the order File, View, Admin, Tools, ATS,
    ''' Employee. For example, "mntFileOpen" becomes "rmiFileOpen" and goes to rgFile.
    ''' </summary>
    Private Sub AddToMenuToolBar_Click(sender As Object, e As RoutedEventArgs)
        Dim lobjMenu As RibbonApplicationMenuItem
        Try
            If Me.mobjappMenuItem Is Nothing Then
                Exit Sub
            End If

            lobjMenu = CType(Me.mobjappMenuItem, System.Windows.Controls.Ribbon.RibbonApplicationMenuItem)
            Dim lstrName As String
            lstrName = lobjMenu.Name.Replace("mnt", "rmi")
            Dim lobjRbMenuItem As New RibbonMenuItem
            ' No suffix is added here, so a group copy and a quick access copy of the same item
            ' have different names and can both exist.
            lobjRbMenuItem.Name = lstrName
            lobjRbMenuItem.Command = lobjMenu.Command
            If lobjMenu.Header.ToString.Length < mintHeaderlength Then
                lobjRbMenuItem.Header = lobjMenu.Header.ToString.Trim
            Else
                lobjRbMenuItem.Header = lobjMenu.Header.ToString.Substring(0, mintHeaderlength).Trim
            End If
            lobjRbMenuItem.ImageSource = lobjMenu.ImageSource
            lobjRbMenuItem.ContextMenu = ContexMenuRemove
            AddHandler lobjRbMenuItem.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
            ' Contains is case-sensitive, so "rmiAts" would match none of the branches. A name
            ' that contains more than one marker goes to the earliest branch in the order above.
            If lstrName.Contains("rmiFile") Then
                Dim lintIndex As Integer
                Dim lobjRbItem As Object
                For lintIndex = 0 To Me.rgFile.Items.Count - 1
                    lobjRbItem = Me.rgFile.Items.Item(lintIndex)
                    If CType(lobjRbItem, Control).Name.Trim = lstrName.Trim Then
                        mobjappMenuItem = Nothing
                        Exit Sub
                    End If
                Next
                Me.rgFile.Items.Add(lobjRbMenuItem)
            ElseIf lstrName.Contains("rmiView") Then
                Dim lintIndex As Integer
                Dim lobjRbItem As Object
                For lintIndex = 0 To Me.rgView.Items.Count - 1
                    lobjRbItem = Me.rgView.Items.Item(lintIndex)
                    If CType(lobjRbItem, Control).Name.Trim = lstrName.Trim Then
                        mobjappMenuItem = Nothing
                        Exit Sub
                    End If
                Next
                Me.rgView.Items.Add(lobjRbMenuItem)
            ElseIf lstrName.Contains("rmiAdmin") Then
                Dim lintIndex As Integer
                Dim lobjRbItem As Object
                For lintIndex = 0 To Me.rgAdmin.Items.Count - 1
                    lobjRbItem = Me.rgAdmin.Items.Item(lintIndex)
                    If CType(lobjRbItem, Control).Name.Trim = lstrName.Trim Then
                        mobjappMenuItem = Nothing
                        Exit Sub
                    End If
                Next
                Me.rgAdmin.Items.Add(lobjRbMenuItem)
            ElseIf lstrName.Contains("rmiTools") Then
                Dim lintIndex As Integer
                Dim lobjRbItem As Object
                For lintIndex = 0 To Me.rgTools.Items.Count - 1
                    lobjRbItem = Me.rgTools.Items.Item(lintIndex)
                    If CType(lobjRbItem, Control).Name.Trim = lstrName.Trim Then
                        mobjappMenuItem = Nothing
                        Exit Sub
                    End If
                Next
                Me.rgTools.Items.Add(lobjRbMenuItem)
            ElseIf lstrName.Contains("rmiATS") Then
                Dim lintIndex As Integer
                Dim lobjRbItem As Object
                For lintIndex = 0 To Me.rgAts.Items.Count - 1
                    lobjRbItem = Me.rgAts.Items.Item(lintIndex)
                    If CType(lobjRbItem, Control).Name.Trim = lstrName.Trim Then
                        mobjappMenuItem = Nothing
                        Exit Sub
                    End If
                Next
                Me.rgAts.Items.Add(lobjRbMenuItem)
            ElseIf lstrName.Contains("rmiEmployee") Then
                Dim lintIndex As Integer
                Dim lobjRbItem As Object
                For lintIndex = 0 To Me.rgEmployee.Items.Count - 1
                    lobjRbItem = Me.rgEmployee.Items.Item(lintIndex)
                    If CType(lobjRbItem, Control).Name.Trim = lstrName.Trim Then
                        mobjappMenuItem = Nothing
                        Exit Sub
                    End If
                Next
                Me.rgEmployee.Items.Add(lobjRbMenuItem)
            End If
            ' This is also reached when no branch matched, so the file is written even though
            ' nothing was added.
            WriteQuickMenusInFile()
            mobjappMenuItem = Nothing
        Catch ex As Exception
            mobjappMenuItem = Nothing

        End Try
    End Sub


#End Region

End Class
