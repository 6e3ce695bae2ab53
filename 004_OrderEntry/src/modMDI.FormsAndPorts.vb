' Shared helpers for the main MDI window. They put panels into Magic docking managers and toggle
' them, find or create MDI child forms by type or type name, open a contract search form and pass
' its selection back to the caller, and read and write small text files beside the executable.
' Docking goes through ShowDockableMsgPnl, whose two handlers can stop content from hiding and
' always suppress the docking context menu. ShowHideSearchPnl then works on the first content of
' the same manager, so a panel must have been added first. Scrip search keeps one search form per
' caller through a reference the caller passes by ref, and a finished selection is sent to a
' caller method, named at open time, through reflection. ConnPorts loads and saves connection
' settings as KEY=value lines in one of three files chosen by connection mode.
#Region "Options "

Option Explicit On

Imports System.DateTime
Imports Crownwood.Magic.Menus
Imports Crownwood.Magic.Docking
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO
Imports System.Convert
Imports GUI
Imports Search
Imports Utilities
#End Region

#Region "Modules "

Partial Module modMDI

#Region "Variables "

#End Region

#Region "Form Handling "

    ''' <summary>show docking pnl</summary>
    Public Sub ShowDockableMsgPnl(ByRef pobjContainerControl As ContainerControl, ByRef pobjControlOfInterest As cmpPanel, ByVal pstrTitle As String, ByVal dockstyle As Integer, ByRef pobjInnerControl As Control, ByRef pobjdockmanger As DockingManager)

        'check that we have somewhere to put this message!
        Dim objDockableWindow As Content

        ' Any exception, such as one from a Nothing container or panel, is written to the trace
        ' instead of being thrown, and the caller gets no sign of failure.
        Try
            ' With no manager the call does nothing at all, so the panel is never shown.
            If pobjdockmanger IsNot Nothing Then
                'set the inner control of the dockmanger, if we have one
                If pobjInnerControl IsNot Nothing Then pobjdockmanger.InnerControl = pobjInnerControl

                ' The Content wraps the panel, and its title, sizes and docked flag are all set
                ' before it is handed to the manager.
                objDockableWindow = New Content(pobjdockmanger)
                With objDockableWindow
                    .Control = pobjControlOfInterest
                    .Title = pstrTitle
                    .FullTitle = pstrTitle
                    ' With the close button off, auto-hide is the way left to hide the panel, and
                    ' OnDockPnlContentHiding can cancel that.
                    .CloseButton = False

                    'Set the backcolor of the content control to form backcolor 
                    .Control.BackColor = pobjContainerControl.BackColor

                    'Set the size of the docked window
                    .AutoHideSize = New Drawing.Size(245, 100)

                    'The the size when clicked back to docked state
                    .DisplaySize = New Drawing.Size(245, 100)

                    'And the size when floating
                    .FloatingSize = New Drawing.Size(245, 450)

                    'Docked
                    .Docked = True
                End With

                ' The content joins the Contents collection first and is then placed into a window
                ' with the given state; AddContentWithState returns the window content that the
                ' next call needs.
                pobjdockmanger.Contents.Add(objDockableWindow)

                ' dockstyle is passed through as the Magic state value, so it decides where the
                ' panel lands; wc only carries the window from this call to the next and is
                ' cleared afterwards.
                wc = pobjdockmanger.AddContentWithState(objDockableWindow, dockstyle)

                pobjdockmanger.AddContentToWindowContent(objDockableWindow, wc)
                ' This marks the manager's first content as docked, which is the new panel only
                ' when it is the first one added to this manager; ShowHideSearchPnl also works on
                ' Contents(0).
                pobjdockmanger.Contents(0).Docked = True

                ' Handlers from an earlier call are removed first, so a manager passed more than
                ' once runs each handler once per event.
                RemoveHandler pobjdockmanger.ContextMenu, AddressOf OnDockPnlContextMenu
                RemoveHandler pobjdockmanger.ContentHiding, AddressOf OnDockPnlContentHiding
                AddHandler pobjdockmanger.ContextMenu, _
                        New DockingManager.ContextMenuHandler(AddressOf OnDockPnlContextMenu)
                AddHandler pobjdockmanger.ContentHiding, _
                    New DockingManager.ContentHidingHandler(AddressOf OnDockPnlContentHiding)
                ' Clearing wc and the local reference removes nothing, because the manager keeps
                ' the content in its Contents collection.
                wc = Nothing

                objDockableWindow = Nothing
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in ShowDockableMsgPnl : " & ex.Message)
        End Try

    End Sub

    ''' <summary>show docking pnl</summary>
    Public Sub ShowDockableMsgPnl(ByRef pobjContainerControl As ContainerControl, ByRef pobjControlOfInterest As cmpPanel, ByVal pstrTitle As String, ByVal dockstyle As Integer, ByRef pobjInnerControl As cmpPanel, ByRef pobjdockmanger As DockingManager)

        'check that we have somewhere to put this message!
        Dim objDockableWindow As Content

        ' Same steps as the overload above. This one is chosen when the inner control argument is
        ' declared as cmpPanel, and it sets that panel as the manager's inner control in the same
        ' way.
        Try
            If pobjdockmanger IsNot Nothing Then
                'set the inner control of the dockmanger, if we have one
                If pobjInnerControl IsNot Nothing Then pobjdockmanger.InnerControl = pobjInnerControl

                objDockableWindow = New Content(pobjdockmanger)
                With objDockableWindow
                    .Control = pobjControlOfInterest
                    .Title = pstrTitle
                    .FullTitle = pstrTitle
                    .CloseButton = False

                    'Set the backcolor of the content control to form backcolor 
                    .Control.BackColor = pobjContainerControl.BackColor

                    'Set the size of the docked window
                    .AutoHideSize = New Drawing.Size(245, 100)

                    'The the size when clicked back to docked state
                    .DisplaySize = New Drawing.Size(245, 100)

                    'And the size when floating
                    .FloatingSize = New Drawing.Size(245, 450)

                    'Docked
                    .Docked = True
                End With

                pobjdockmanger.Contents.Add(objDockableWindow)

                wc = pobjdockmanger.AddContentWithState(objDockableWindow, dockstyle)

                pobjdockmanger.AddContentToWindowContent(objDockableWindow, wc)
                ' As in the other overload, Contents(0) rather than the content just added is the
                ' one marked docked.
                pobjdockmanger.Contents(0).Docked = True

                ' Both overloads hook the same two handlers, so cancelled hiding and the
                ' suppressed context menu apply whichever overload added the panel.
                RemoveHandler pobjdockmanger.ContextMenu, AddressOf OnDockPnlContextMenu
                RemoveHandler pobjdockmanger.ContentHiding, AddressOf OnDockPnlContentHiding
                AddHandler pobjdockmanger.ContextMenu, _
                        New DockingManager.ContextMenuHandler(AddressOf OnDockPnlContextMenu)
                AddHandler pobjdockmanger.ContentHiding, _
                    New DockingManager.ContentHidingHandler(AddressOf OnDockPnlContentHiding)
                wc = Nothing

                objDockableWindow = Nothing
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in ShowDockableMsgPnl : " & ex.Message)
        End Try

    End Sub

    ''' <summary>hide docking pnl</summary>
    Private Sub OnDockPnlContentHiding(ByVal c As Content, ByVal cea As CancelEventArgs)
        ' An exception here, including a container that is not a cmpForm and so fails the cast, is
        ' swallowed; Cancel then stays False and the hide goes ahead.
        Try
            If c.DockingManager.Container IsNot Nothing Then
                ' Hiding is blocked only when the container form's SetMultiFrmOnwer is Nothing.
                ' When it is set, the content is allowed to hide.
                If CType(c.DockingManager.Container, cmpForm).SetMultiFrmOnwer Is Nothing Then
                    ' Before the hide is cancelled, the content is restored to a left-docked
                    ' state, so an auto-hidden panel that tries to hide comes back pinned on the
                    ' left.
                    Dim ras As New RestoreAutoHideState(State.DockLeft, c)
                    ras.PerformRestore(c.DockingManager)
                    c.Docked = True
                    cea.Cancel = True
                    ras = Nothing
                End If
            End If
        Catch ex As Exception

        End Try
        ' Cancel the hide of the content
    End Sub

    ''' <summary>dock panel context menu</summary>
    Private Sub OnDockPnlContextMenu(ByVal pm As PopupMenu, ByVal cea As CancelEventArgs)
        ' Hide the menu
        cea.Cancel = True
    End Sub

    ''' <summary>show hide search pnl</summary>
    Public Sub ShowHideSearchPnl(ByVal pobjDockmgr As DockingManager, ByRef pblnDockpnlstate As Boolean)

        ' A manager with no contents makes Contents(0) throw. That error and any other go to the
        ' trace, and the caller's flag is left unchanged.
        Try
            ' Works as a toggle, with the flag passed by ref so the caller keeps the new state.
            ' Example: flag False and panel auto-hidden (AutoHidePanel set) takes the Else branch,
            ' slides the panel into view, docks it and sets the flag True. The next call sees
            ' True, restores the panel to the left and sets the flag back to False.
            If pobjDockmgr.Contents(0).AutoHidePanel Is Nothing OrElse pblnDockpnlstate = True Then

                ' A panel that is not auto-hidden always takes this branch, whatever the flag
                ' says.
                Dim ras As New RestoreAutoHideState(State.DockLeft, pobjDockmgr.Contents(0))
                ras.PerformRestore(pobjDockmgr)
                pblnDockpnlstate = False
            Else
                pobjDockmgr.Contents(0).AutoHidePanel.BringContentIntoView(pobjDockmgr.Contents(0))
                pobjDockmgr.Contents(0).Docked = True
                pblnDockpnlstate = True
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in ShowHideSearchPnl : " & ex.Message)
        End Try

    End Sub

    ''' <summary>get form already open</summary>
    Public Function GetHandleFormAlreadyOpen(ByVal pobjType As Type) As Form

        Dim frm As Form

        ' The first matching child is returned. Forms of type frmMultiLegMW are skipped, so asking
        ' for that type always gives Nothing.
        For Each frm In gfrmMDIMain.MdiChildren
            If frm.GetType IsNot GetType(frmMultiLegMW) Then
                If (frm.GetType Is pobjType) Then Return frm
            End If

        Next

        ' Nothing means no open child of exactly that type; derived types don't match because the
        ' test compares exact runtime types.
        Return Nothing

    End Function

    ''' <summary>find form</summary>
    Public Function GetFormFromMdiChildrensByName(ByVal pstrFormTypeName As String) As Object

        Dim frm As Form
        ' The name must be a full type name from the executing assembly. An unknown name gives
        ' Nothing here, no form's type equals Nothing, and the function returns Nothing.
        Dim objFormType As Type = Reflection.Assembly.GetExecutingAssembly().GetType(pstrFormTypeName)

        For Each frm In gfrmMDIMain.MdiChildren
            If (frm.GetType Is objFormType) Then
                Return frm
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>get form from string</summary>
    Public Function GetFormFromString(ByVal pstrFormTypeName As String) As Object

        Dim frm As Form
        ' Same lookup as GetFormFromMdiChildrensByName. An open child of this type is returned as
        ' it is, and a new instance is built only when none is open.
        Dim objFormType As Type = Reflection.Assembly.GetExecutingAssembly().GetType(pstrFormTypeName)

        For Each frm In gfrmMDIMain.MdiChildren
            If (frm.GetType Is objFormType) Then
                Return frm
            End If
        Next

        Dim objobject As Object = Nothing

        Try
            ' An unknown type name leaves objFormType as Nothing, so CreateInstance throws into
            ' the catch and the result is Nothing. A newly created form is not shown here; showing
            ' it is left to the caller.
            objobject = Activator.CreateInstance(objFormType)

            If objobject IsNot Nothing Then
                ' When gblnMDIChild is False the new form gets neither an MDI parent nor an owner.
                ' The cmpForm cast below throws for any other form type, but objobject is already
                ' assigned, so that form is still returned without parent or owner.
                If gblnMDIChild = True Then
                    'If form is external then dont show in mdi.
                    If CType(objobject, cmpForm).IS_MWLinked = False Then
                        CType(objobject, Form).MdiParent = gfrmMDIMain
                    Else
                        'If Marketwatch imbadded form has to shown outside the MDI.
                        'ourform(marketwatch) is the owner.
                        CType(objobject, Form).Owner = gfrmMDIMain
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in GetFormFromString : " & ex.Message)
        End Try

        Return objobject

    End Function

    ''' <summary>get forms already open</summary>
    Public Function GetHandleFormsAlreadyOpen(ByVal pobjType As Type) As ArrayList

        Dim frm As Form
        Dim pobjArrayList As ArrayList = Nothing

        For Each frm In gfrmMDIMain.MdiChildren
            If (frm.GetType Is pobjType) Then
                ' The list is created only on the first match, so the caller gets Nothing, not an
                ' empty list, when no child of the type is open.
                If pobjArrayList Is Nothing Then pobjArrayList = New ArrayList
                pobjArrayList.Add(frm)
            End If
        Next

        Return pobjArrayList

    End Function

#End Region

#Region "String Handling "

    ''' <summary>Get Port List</summary>
    ''' <returns>string value</returns>
    Public Function GetPortList(ByVal pstrIPPorts As String, ByVal pstrDefaultValue As String) As String

        Try

            Dim strPorts As String
            Dim strPortList As String
            Dim arrcontent() As String

            strPortList = Nothing
            'If it contains more then 1 then it will add its value seperated by comma in the string
            arrcontent = pstrIPPorts.Split(",")
            For iCount As Integer = 0 To arrcontent.Length - 1

                ' A comma goes before every entry except the first, which strPortList = Nothing
                ' marks. Example: for "a:1,b:2" the second pass sees "1", appends a comma and then
                ' "2".
                If strPortList IsNot Nothing Then strPortList = strPortList & ","

                ' Only the text between the first and second colon of each entry is taken, so
                ' "hostA:5000,hostB:5001" gives "5000,5001". An entry with no colon, an empty
                ' input or a Nothing input throws, and the default is returned.
                strPorts = arrcontent(iCount).Split(":")(1)
                strPortList = strPortList & strPorts

            Next
            'Retruns the portlist else the default value
            If strPortList Is Nothing OrElse strPortList.Trim = "" Then
                ' An input such as "hostA:" yields an empty port, leaving a blank list, so the
                ' default comes back.
                Return pstrDefaultValue
            Else
                Return strPortList
            End If

        Catch ex As Exception
            Return pstrDefaultValue
        End Try

    End Function

    ''' <summary>function get exe name with location</summary>
    Public Function GetExeName() As String
        Dim strLocation, strExeArray() As String

        strLocation = System.Reflection.Assembly.GetExecutingAssembly().Location
        ' Only the part after the last backslash is returned, so a location ending in
        ' \Apps\Order.exe gives Order.exe, extension included.
        strExeArray = strLocation.Split("\")
        Return strExeArray(strExeArray.Length - 1).ToString

    End Function

    ''' <summary>set tooltip to text box</summary>
    Public Sub SetToolTipToTextBox(ByVal pobjctrlControlsCollection As System.Windows.Forms.Control.ControlCollection)

        Dim iCount As Integer

        ' Each call creates its own ToolTip, so every nested container gets a separate ToolTip
        ' from its recursive call.
        Dim objToolTip As New ToolTip
        Dim objCtrl As Control
        Dim objTextBox As TextBox
        Dim objCtrlCollectionEnumerator As Control.ControlCollection

        Try

            For iCount = 0 To (pobjctrlControlsCollection.Count - 1)

                objCtrl = pobjctrlControlsCollection.Item(iCount)

                If TypeOf objCtrl Is TextBox Then
                    objTextBox = CType(objCtrl, System.Windows.Forms.TextBox)
                    ' Each text box is left enabled but read-only, so it can't be edited yet still
                    ' shows its tooltip, which a disabled control would not.
                    objTextBox.Enabled = True
                    objTextBox.ReadOnly = True
                    ' The tooltip holds the trimmed text as it is at this moment; later changes to
                    ' the box's text do not update it.
                    objToolTip.SetToolTip(objTextBox, objTextBox.Text.Trim)
                End If
                'recursive calls to this function for child items
                If objCtrl.Controls.Count > 0 Then
                    ' The recursion reaches every nested container, so text boxes inside panels or
                    ' group boxes are handled as well.
                    objCtrlCollectionEnumerator = objCtrl.Controls
                    SetToolTipToTextBox(objCtrlCollectionEnumerator)
                End If

            Next

        Catch ex As Exception

            ' An error stops the loop at this level and shows a message box; controls after the
            ' failing one in this collection are not processed.
            CommonDialog.MyMessage.Show(ex.Message.ToString, "Tooltip", MessageBoxIcon.None)

        End Try


    End Sub

#End Region

#Region "Clear Contract Selector "
    ''' <summary>clear contract selector</summary>
    Public Sub ClearContract(ByRef pobjContractSelector As ContractSelector.ContractSelector)
        ' DoNotFireAnyEvents is True for exactly the span of the five blanking assignments and is
        ' switched back only after every field is empty.
        pobjContractSelector.DoNotFireAnyEvents = True
        pobjContractSelector.InstrumentName = String.Empty
        pobjContractSelector.Symbol = String.Empty
        pobjContractSelector.ExpiryDate = String.Empty
        pobjContractSelector.DisplayStrikePrice = String.Empty
        pobjContractSelector.OptionType = String.Empty
        pobjContractSelector.DoNotFireAnyEvents = False
    End Sub
#End Region

#Region "Scrip Search Functions "
    ''' <summary>show scrip search form</summary>
    Public Sub ShowScripSearchForm(ByVal pintExchangeId As Integer, ByVal pintMarketId As Integer, _
                                                              ByRef pobjSearchFormObject As Object, _
                                                              ByVal pobjCallerForm As Object, _
                                                              ByVal pobjMdiParent As Form, _
                                                              ByVal pstrReceiveScripsFucnName As String, _
                                                              Optional ByVal pstrSymbol As String = "", _
                                                              Optional ByVal pstrInstrumentName As String = "", _
                                                              Optional ByVal pstrOptionType As String = "", _
                                                              Optional ByVal pstrExpiryDate As String = "", _
                                                              Optional ByVal pstrSeries As String = "", _
                                                              Optional ByVal pblnAutoRefresh As Boolean = True, _
                                                              Optional ByVal pblnMultiSelect As Boolean = True)

        Dim objSearchCtlObject As frmSearchContracts
        Dim objMW As frmMultiLegMW
        Dim objException As Exception

        ' On failure the caller's cursor is reset and the error is shown with the caller's text as
        ' caption; the Finally resets the cursor on success too.
        Try
            ' A Nothing reference casts to Nothing and forces the create branch; a reference of
            ' another type throws into the catch.
            objSearchCtlObject = CType(pobjSearchFormObject, frmSearchContracts)
            'If Search form is alredy open for the same Caller and the exchage and market value same.
            If objSearchCtlObject IsNot Nothing AndAlso _
                    objSearchCtlObject.ExchangeId = pintExchangeId AndAlso objSearchCtlObject.MarketId = pintMarketId AndAlso _
                    objSearchCtlObject.Caller Is pobjCallerForm Then
                ' Reuse path: the open form is kept only when exchange, market and caller all
                ' match. It gets the latest multi-select, receive function name and ISLDB setting
                ' before the search runs again.
                objSearchCtlObject.ExchangeId = pintExchangeId
                objSearchCtlObject.MarketId = pintMarketId
                objSearchCtlObject.MultiSelect = pblnMultiSelect
                objSearchCtlObject.Show()
                objSearchCtlObject.Focus()
                objSearchCtlObject.ReceiveFunctionName = pstrReceiveScripsFucnName
                ' ISLDB is True when either gblnLDBAll or gblnLDBSelf is set.
                If gblnLDBAll = True OrElse gblnLDBSelf = True Then
                    objSearchCtlObject.ISLDB = True
                Else
                    objSearchCtlObject.ISLDB = False
                End If
                ' FindScrip runs last so the search uses the settings just applied.
                objSearchCtlObject.FindScrip(pstrSymbol, pstrInstrumentName, pstrOptionType, pstrExpiryDate, pstrSeries, pblnAutoRefresh)
            Else
                'to create new instance.
                If pobjSearchFormObject IsNot Nothing Then
                    ' The old form's handler is removed before it closes, so that form raises
                    ' nothing further into ReceiveSelectedScript.
                    RemoveHandler objSearchCtlObject.SelectionFinished, AddressOf ReceiveSelectedScript
                    objSearchCtlObject.Close()
                    objSearchCtlObject = Nothing
                End If
                objSearchCtlObject = New frmSearchContracts
                ' The caller's variable points at the new form at once, so the next call can
                ' compare against it and reuse it.
                pobjSearchFormObject = objSearchCtlObject
                If pobjMdiParent IsNot Nothing Then objSearchCtlObject.MdiParent = pobjMdiParent
                objSearchCtlObject.Caller = pobjCallerForm
                objSearchCtlObject.ReceiveFunctionName = pstrReceiveScripsFucnName

                If gblnLDBAll = True OrElse gblnLDBSelf = True Then
                    objSearchCtlObject.ISLDB = True
                Else
                    objSearchCtlObject.ISLDB = False
                End If
                objSearchCtlObject.MultiSelect = pblnMultiSelect

                If gobjUtilityScript IsNot Nothing Then
                    ' Expiry date lists are loaded only when gobjUtilityScript exists and the
                    ' market id is above the equity constant; otherwise the new form keeps its own
                    ' defaults.
                    If pintMarketId > Constants.General.MKT_EQUITY_VALUE Then
                        objSearchCtlObject.ExpiryDates = gobjUtilityScript.FetchScriptExpiryDates(pintExchangeId, pintMarketId)
                        objSearchCtlObject.LongExpiryDates = gobjUtilityScript.FetchScriptLongExpiryDates(pintExchangeId, pintMarketId)
                    End If
                End If

                ' The exchange and market passed in are set first, and a market watch or script
                ' add caller can override them below.
                objSearchCtlObject.ExchangeId = pintExchangeId
                objSearchCtlObject.MarketId = pintMarketId
                ' The form is shown before the caller-specific ids are fixed, and FindScrip runs
                ' only after both are settled.
                objSearchCtlObject.Show()
                objSearchCtlObject.Focus()

                If pobjCallerForm IsNot Nothing AndAlso pobjCallerForm.GetType Is GetType(frmMultiLegMW) Then
                    objMW = CType(pobjCallerForm, frmMultiLegMW)

                    If objMW.MarketWatchHelper IsNot Nothing Then
                        ' The market watch's first exchange entry replaces the id only when it
                        ' exists, is not blank and parses to a positive number, and only then is
                        ' FixExchange called. A non-numeric entry makes Integer.Parse throw into
                        ' the catch after the form is already shown.
                        If objMW.MarketWatchHelper.Exchanges IsNot Nothing AndAlso _
                            objMW.MarketWatchHelper.Exchanges.Count > 0 AndAlso _
                            objMW.MarketWatchHelper.Exchanges(0).ToString.Trim.Length > 0 AndAlso _
                            Integer.Parse(CType(objMW.MarketWatchHelper.Exchanges(0), String)) > 0 Then
                            objSearchCtlObject.ExchangeId = Integer.Parse(CType(objMW.MarketWatchHelper.Exchanges(0), String))
                            objSearchCtlObject.FixExchange()
                        End If

                        ' Markets follow the same rule, using the first market entry and
                        ' FixMarket.
                        If objMW.MarketWatchHelper.Markets IsNot Nothing AndAlso _
                            objMW.MarketWatchHelper.Markets.Count > 0 AndAlso _
                            objMW.MarketWatchHelper.Markets(0).ToString.Trim.Length > 0 AndAlso _
                            Integer.Parse(CType(objMW.MarketWatchHelper.Markets(0), String)) > 0 Then
                            objSearchCtlObject.MarketId = Integer.Parse(CType(objMW.MarketWatchHelper.Markets(0), String))
                            objSearchCtlObject.FixMarket()
                        End If
                    End If
                ElseIf pobjCallerForm IsNot Nothing AndAlso pobjCallerForm.GetType Is GetType(ScriptAddControl) Then
                    ' For a script add control the ids come from looking up its Exchange and
                    ' Market, and each is fixed only when the looked-up id is above zero.
                    objSearchCtlObject.ExchangeId = CType(gobjUtilityEMS.GetExchangeId(CType(pobjCallerForm, ScriptAddControl).Exchange), Integer)
                    If objSearchCtlObject.ExchangeId > 0 Then objSearchCtlObject.FixExchange()

                    objSearchCtlObject.MarketId = CType(gobjUtilityEMS.GetMarketId(CType(pobjCallerForm, ScriptAddControl).Market), Integer)
                    If objSearchCtlObject.MarketId > 0 Then objSearchCtlObject.FixMarket()
                End If

                objSearchCtlObject.FindScrip(pstrSymbol, pstrInstrumentName, pstrOptionType, pstrExpiryDate, pstrSeries, pblnAutoRefresh)

                ' The handler is added only for a new form. A reused form keeps the one added when
                ' it was created, so each selection is delivered once.
                AddHandler objSearchCtlObject.SelectionFinished, AddressOf ReceiveSelectedScript
            End If
        Catch ex As Exception
            objException = ex
            pobjCallerForm.Cursor = Cursors.Default
            CommonDialog.MyMessage.Show(objException.Message, gstrMyTitle, pobjCallerForm.Text, CommonDialog.CustomDialogIcons.Error)

        Finally
            pobjCallerForm.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>to get scrips</summary>
    Private Sub ReceiveSelectedScript(ByVal sender As Object, ByVal e As Search.ISearchEventArgs)

        Dim objCaller As Object
        ' e carries both the caller to notify and the name of the method to call on it.
        objCaller = e.Caller

        Dim objScriptCollection As ScriptCollection = e.Script
        Dim pobjargs(1) As Object

        ' Only MissingMethodException is caught, so a caller without a matching method is skipped
        ' silently. Exceptions raised inside the called method arrive wrapped in
        ' TargetInvocationException and are not caught here.
        Try
            Dim iBindAttr As Integer

            ' The receiving method gets the same two arguments as this handler, so it must take
            ' (sender, e) in that order.
            pobjargs(0) = sender
            pobjargs(1) = e

            ' The lookup covers public and non-public, instance and static members, so the
            ' receiving method can be private on the caller.
            iBindAttr = CInt(iBindAttr = Reflection.BindingFlags.DeclaredOnly) Or Reflection.BindingFlags.InvokeMethod Or _
                                Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or _
                                Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static

            If objCaller IsNot Nothing Then
                ' A market watch caller is called only while it is neither disposed nor disposing.
                ' A script add control is called without that check, and callers of any other type
                ' get nothing.
                If objCaller.GetType Is GetType(frmMultiLegMW) AndAlso Not CType(objCaller, Form).IsDisposed AndAlso Not CType(objCaller, Form).Disposing() Then
                    objCaller.GetType.InvokeMember(e.ReceiveScripFuncName, iBindAttr, Nothing, objCaller, pobjargs)

                ElseIf objCaller.GetType Is GetType(ScriptAddControl) Then
                    objCaller.GetType.InvokeMember(e.ReceiveScripFuncName, iBindAttr, Nothing, objCaller, pobjargs)

                End If
            End If

        Catch objException As MissingMethodException

        End Try

    End Sub

#End Region

#Region "Useful Links "
    ''' <summary>read useful links from useful.txt</summary>
    Public Function ReadUsefullLinks(ByVal pstrFileName As String) As ArrayList
        Dim reader As StreamReader = Nothing
        Dim pstrTotalData As String
        Dim arrContent() As String
        Dim pobjArr As ArrayList

        pobjArr = Nothing

        ' The file is read from the startup folder. A missing file gives Nothing, while an
        ' existing but empty file gives an empty list.
        If File.Exists(Application.StartupPath & "\" & pstrFileName) Then

            Try
                pobjArr = New ArrayList()
                reader = File.OpenText(Application.StartupPath & "\" & pstrFileName)
                pstrTotalData = reader.ReadToEnd()

                If pstrTotalData.Trim.Length > 0 Then
                    ' The string vbCrLf is taken here as a Char, its first character, so the text
                    ' splits at each carriage return; the Trim below removes the line feed left at
                    ' the start of each piece.
                    arrContent = pstrTotalData.Split(vbCrLf)
                    For i As Integer = 0 To arrContent.Length - 1
                        ' Blank and whitespace-only lines are dropped, and the lines that are kept
                        ' are stored trimmed.
                        If arrContent(i).Trim.Length > 0 Then
                            pobjArr.Add(arrContent(i).Trim)
                        End If
                    Next
                End If

            Catch ex As Exception
                ' On error the caller gets the list as built so far, which may be empty.
                Trace.WriteLine("Error in ReadUsefullLinks" & ex.Message)
            Finally
                ' Once opened, the reader is closed on every path.
                If reader IsNot Nothing Then
                    reader.Close()
                    reader = Nothing
                End If
            End Try

            Return pobjArr
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>save useful links from useful.txt</summary>
    Public Sub WriteLinkToFile(ByVal pstrFileName As String, ByVal pstrFileContent As String, Optional ByVal pblnAppendToFile As Boolean = True)
        Dim writer As StreamWriter = Nothing

        Try
            ' With append on, the file is created if missing and added to otherwise; with append
            ' off it is overwritten.
            writer = New StreamWriter(Application.StartupPath & "\" & pstrFileName, pblnAppendToFile)
            ' The line break is written before the content, not after. Each appended link
            ' therefore starts on its own line, and a freshly written file begins with an empty
            ' line that ReadUsefullLinks drops.
            writer.Write(vbCrLf)
            writer.Write(pstrFileContent)
            writer.Flush()
        Catch ex As Exception
            Trace.WriteLine("Error in WriteLinkToFile" & ex.Message)
        Finally
            If writer IsNot Nothing Then
                writer.Close()
                writer = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "Port Read Save Functions "
    ''' <summary>class for reading the port file.</summary>
    Public Class ConnPorts
        Private Const FILENAME_PORTS As String = "ports.txt"
        Private Const LAN_PORTS As String = "ports.txt"
        Private Const INTERNET_PORTS As String = "Iports.txt"
        Private Const LEASE_PORTS As String = "Lports.txt"

        ''' <summary>
        ''' Key names used on both sides: ReadPorts matches them against each line's upper-cased
        ''' key, and SavePorts writes them as they stand.
        ''' </summary>
        Private Const PORTS_CONNECTIONMODE As String = "CONNECTIONMODE"
        Private Const PORTS_BROADCASTMODE As String = "BROADCASTMODE"
        Private Const PORTS_BROADCAST_SERVERIP As String = "BROADCASTSERVERIP"
        Private Const PORTS_BROADCAST_RECEIVEIP As String = "BROADCASTRECEIVEIP"
        Private Const PORTS_INTERACTIVEIP As String = "INTERACTIVEIP"
        Private Const PORTS_BROADCAST_OVERHTTP As String = "BROADCASTOVERHTTP"

        Private mstrConnectionMode As String
        Private mstrBroadcastMode As String
        Private mstrBroadcastServerIP As String
        Private mstrBroadcastReceiveIP As String
        Private mstrInteractiveIP As String
        ''' <summary>
        ''' False until read or set; ReadPorts sets it True for any value other than the N constant.
        ''' </summary>
        Private mstrBroadcastoverHTTP As Boolean

        Public Property ConnectionMode() As String
            Get
                Return mstrConnectionMode
            End Get
            Set(ByVal value As String)
                mstrConnectionMode = value
            End Set
        End Property

        Public Property BroadcastMode() As String
            Get
                Return mstrBroadcastMode
            End Get
            Set(ByVal Value As String)
                mstrBroadcastMode = Value
            End Set
        End Property

        Public Property BroadcastServerIP() As String
            Get
                Return mstrBroadcastServerIP
            End Get
            Set(ByVal value As String)
                mstrBroadcastServerIP = value
            End Set
        End Property

        Public Property BroadcastReceiveIP() As String
            Get
                Return mstrBroadcastReceiveIP
            End Get
            Set(ByVal value As String)
                mstrBroadcastReceiveIP = value
            End Set
        End Property

        Public Property InteractiveIP() As String
            Get
                Return mstrInteractiveIP
            End Get
            Set(ByVal value As String)
                mstrInteractiveIP = value
            End Set
        End Property

        Public Property BroadCastOverHTTP() As Boolean
            Get
                Return mstrBroadcastoverHTTP
            End Get
            Set(ByVal value As Boolean)
                mstrBroadcastoverHTTP = value
            End Set
        End Property


        Public Sub New()

        End Sub


        ''' <summary>initialize to blank values for empty textboxes</summary>
        Public Sub InitializeValues()
            ' Called at the start of ReadPorts, so keys absent from the file, or a missing file,
            ' leave blanks and False rather than values from an earlier read.
            mstrConnectionMode = ""
            mstrBroadcastReceiveIP = ""
            mstrBroadcastServerIP = ""
            mstrInteractiveIP = ""
            mstrBroadcastMode = ""
            mstrBroadcastoverHTTP = False
        End Sub

        ''' <summary>read ports</summary>
        Public Sub ReadPorts(ByVal pstrFilename As String)

            Dim strLine As String
            Dim strActualFileName, strDelimiter As String
            Dim objFileReader As System.IO.StreamReader = Nothing
            Dim arrStrings() As String
            ' The mode name must match exactly, upper case included; "Lan" or any other text falls
            ' back to the LAN file.
            If pstrFilename = "LAN" Then
                strActualFileName = LAN_PORTS
            ElseIf pstrFilename = "INTERNET" Then
                strActualFileName = INTERNET_PORTS
            ElseIf pstrFilename = "LEASED LINE" Then
                strActualFileName = LEASE_PORTS
            Else
                strActualFileName = LAN_PORTS
            End If

            strDelimiter = "="
            Try
                InitializeValues()
                ' The file is looked for in the startup folder, and a missing file is only traced,
                ' leaving the cleared values.
                If File.Exists(IO.Path.Combine(Application.StartupPath, strActualFileName)) Then
                    objFileReader = New System.IO.StreamReader(IO.Path.Combine(Application.StartupPath, strActualFileName))
                    strLine = objFileReader.ReadLine
                    While Not strLine Is Nothing
                        arrStrings = strLine.Split(CChar(strDelimiter))
                        ' A line counts only when it has exactly one '='. A value containing
                        ' another '=' splits into three parts and the whole line is ignored, as
                        ' are blank lines and lines without '='.
                        If arrStrings.Length = 2 Then
                            ' Keys are trimmed and upper-cased, so " connectionmode =" still
                            ' matches CONNECTIONMODE.
                            arrStrings(0) = arrStrings(0).Trim.ToUpper
                            ' When a key appears more than once, the last line wins, because lines
                            ' are read in order; unknown keys are ignored.
                            Select Case arrStrings(0)
                                Case PORTS_CONNECTIONMODE
                                    ' Only the connection mode value is trimmed and upper-cased;
                                    ' the other values are kept exactly as written, spaces
                                    ' included. Example: "CONNECTIONMODE= lan " gives "LAN".
                                    mstrConnectionMode = arrStrings(1).Trim.ToUpper

                                Case PORTS_BROADCAST_RECEIVEIP
                                    mstrBroadcastReceiveIP = arrStrings(1)
                                Case PORTS_BROADCAST_SERVERIP
                                    mstrBroadcastServerIP = arrStrings(1)
                                Case PORTS_INTERACTIVEIP
                                    mstrInteractiveIP = arrStrings(1)
                                Case PORTS_BROADCASTMODE
                                    mstrBroadcastMode = arrStrings(1)
                                Case PORTS_BROADCAST_OVERHTTP
                                    ' Only the N constant, compared after upper-casing, turns the
                                    ' flag off; a blank or unknown value counts as True.
                                    If arrStrings(1).ToUpper = Constants.General.YESNO_N Then
                                        mstrBroadcastoverHTTP = False
                                    Else
                                        mstrBroadcastoverHTTP = True
                                    End If
                            End Select
                        End If
                        strLine = objFileReader.ReadLine
                    End While

                Else
                    Trace.WriteLine("Error in Read Port. File not found." & _
                        IO.Path.Combine(Application.StartupPath, strActualFileName))
                End If
            Catch ex As Exception
                ' A read error keeps whatever values were read before it, and the Finally closes
                ' the file either way.
                Trace.WriteLine("Error in ReadPorts : " & ex.Message)
            Finally
                If objFileReader IsNot Nothing Then
                    objFileReader.Close()
                    objFileReader = Nothing
                End If
            End Try
        End Sub

        ''' <summary>save ports</summary>
        Public Sub SavePorts(ByVal pstrFilename As String)
            Dim strActualFileName As String

            ' Uses the same mode-to-file mapping as ReadPorts, so a save and a later read with the
            ' same mode name touch the same file.
            If pstrFilename = "LAN" Then
                strActualFileName = LAN_PORTS
            ElseIf pstrFilename = "INTERNET" Then
                strActualFileName = INTERNET_PORTS
            ElseIf pstrFilename = "LEASED LINE" Then
                strActualFileName = LEASE_PORTS
            Else
                strActualFileName = LAN_PORTS
            End If

            Dim objFileWriter As StreamWriter = Nothing
            Try
                If File.Exists(IO.Path.Combine(Application.StartupPath, strActualFileName)) Then
                    ' Attributes are reset to Normal first so that a read-only file can still be
                    ' overwritten.
                    File.SetAttributes(IO.Path.Combine(Application.StartupPath, strActualFileName), FileAttributes.Normal)
                End If
                ' The StreamWriter replaces the whole file, and every save writes all six keys in
                ' a fixed order, blank values included.
                objFileWriter = New System.IO.StreamWriter(IO.Path.Combine(Application.StartupPath, strActualFileName))
                objFileWriter.WriteLine(PORTS_CONNECTIONMODE & "=" & mstrConnectionMode)
                objFileWriter.WriteLine(PORTS_BROADCAST_SERVERIP & "=" & mstrBroadcastServerIP)
                objFileWriter.WriteLine(PORTS_BROADCAST_RECEIVEIP & "=" & mstrBroadcastReceiveIP)
                objFileWriter.WriteLine(PORTS_INTERACTIVEIP & "=" & mstrInteractiveIP)
                objFileWriter.WriteLine(PORTS_BROADCASTMODE & "=" & mstrBroadcastMode)
                ' The flag is written as the N or Y constant, which ReadPorts reads back as False
                ' for N and True otherwise.
                If mstrBroadcastoverHTTP = False Then
                    objFileWriter.WriteLine(PORTS_BROADCAST_OVERHTTP & "=" & Constants.General.YESNO_N)
                Else
                    objFileWriter.WriteLine(PORTS_BROADCAST_OVERHTTP & "=" & Constants.General.YESNO_Y)
                End If
            Catch ex As Exception
                Trace.WriteLine("Error in SavePorts : " & ex.Message)
            Finally
                ' No explicit Flush is made; Close in the Finally writes out the buffered lines.
                If objFileWriter IsNot Nothing Then objFileWriter.Close()
            End Try
        End Sub
    End Class

#End Region

#Region "Enum Declarations "
    ''' <summary>logout to perform after authentication of user</summary>
    Public Enum LOG_OUT
        ''' <summary>show login screen and exit the application</summary>
        BEFORE_LOGIN = 1

        ''' <summary>show login exit the application</summary>
        AFTER_LOGIN_EXIT = 2

        ''' <summary>show login screen and login screen</summary>
        AFTER_LOGIN_SHOW_LOGIN = 3

        AFTER_LOGIN_EXIT_ELSE_LOGIN = 4
    End Enum

    Public Enum LinkLabelNames
        BuyDisplay = 0
        SellDisplay = 1
        OrderDisplay = 2
        MBP = 3
        Net = 4
        Trade = 5
        Margin = 6
        Report = 7
        DP = 8
        Bank = 9
        Help = 10
        DpTransfer = 11
        Portfolio = 12
        Export = 13
        KeyMap = 14
    End Enum

    Delegate Sub ForceFullExcelOrderSentEventHandler(ByVal pstrMessage As String)

#End Region


End Module

#End Region
