Imports SearchControl.SearchControl
Imports GUI.GUIHelper
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports Constants.ScreenConstants
Imports Downloads.Downloads
Imports UtilityUser = Utilities.UtilityUser
Imports System.Windows.Forms

Partial Public Class frmListNetPosition_TradeWise
  Inherits GUI.cmpForm
  Implements KeyMaps.IKeyMappedForm

#Region "Member Variables"

#End Region

#Region "Controls"

#End Region

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.pnlSearchResult = New GUI.cmpPanel(Me.components)
    Me.ctlInheritedList = New InheritedList.InheritedList
    Me.pnlButtons = New GUI.cmpPanel(Me.components)
    Me.lblNote = New System.Windows.Forms.Label
    Me.lblfrmname = New System.Windows.Forms.Label
    Me.btnCancel = New GUI.cmpButton(Me.components)
    Me.btnFind = New GUI.cmpButton(Me.components)
    Me.pnlHeader = New GUI.cmpPanel(Me.components)
    Me.pnlSearch = New GUI.cmpPanel(Me.components)
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
    Me.cboReportType = New GUI.cmpCombobox(Me.components)
    Me.lblReportType = New GUI.cmpLabel(Me.components)
    Me.scNetPosition = New SearchControl.SearchControl
    Me.sbpNetMTM = New System.Windows.Forms.ToolStripStatusLabel
    Me.sbpNetProfit = New System.Windows.Forms.ToolStripStatusLabel
    Me.pnlSearchResult.SuspendLayout()
    Me.pnlButtons.SuspendLayout()
    Me.pnlSearch.SuspendLayout()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'pnlSearchResult
    '
    Me.pnlSearchResult.BackColor = System.Drawing.SystemColors.Control
    Me.pnlSearchResult.Controls.Add(Me.ctlInheritedList)
    Me.pnlSearchResult.Controls.Add(Me.pnlButtons)
    Me.pnlSearchResult.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlSearchResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.pnlSearchResult.ForeColor = System.Drawing.SystemColors.ControlText
    Me.pnlSearchResult.Location = New System.Drawing.Point(228, 0)
    Me.pnlSearchResult.Name = "pnlSearchResult"
    Me.pnlSearchResult.Size = New System.Drawing.Size(644, 491)
    Me.pnlSearchResult.SkipBackColorOverride = False
    Me.pnlSearchResult.SkipForeColorOverride = False
    Me.pnlSearchResult.TabIndex = 8
    '
    'ctlInheritedList
    '
    Me.ctlInheritedList.AllowColumnReorder = True
    Me.ctlInheritedList.AllowTextFileSaveOption = True
    Me.ctlInheritedList.AutoAdjustSize = False
    Me.ctlInheritedList.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
    Me.ctlInheritedList.ControlIndex = CType(1, Short)
    Me.ctlInheritedList.DisableRightClick = False
    Me.ctlInheritedList.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ctlInheritedList.FetchNSaveToLDB = False
    Me.ctlInheritedList.ForeColor = System.Drawing.Color.Black
    Me.ctlInheritedList.FullRowSelect = True
    Me.ctlInheritedList.HideSelection = False
    Me.ctlInheritedList.Location = New System.Drawing.Point(0, 17)
    Me.ctlInheritedList.Name = "ctlInheritedList"
    Me.ctlInheritedList.RowIndexOfTotals = -1
    Me.ctlInheritedList.SaveCheckBoxColumn = False
    Me.ctlInheritedList.ScreenId = "0"
    Me.ctlInheritedList.ShowGetColumnsWidth = False
    Me.ctlInheritedList.ShowSaveSettings = True
    Me.ctlInheritedList.ShowSaveToTextFile = True
    Me.ctlInheritedList.ShowSelectColumns = True
    Me.ctlInheritedList.Size = New System.Drawing.Size(644, 474)
    Me.ctlInheritedList.stopFlicker = False
    Me.ctlInheritedList.TabIndex = 5
    Me.ctlInheritedList.Title = ""
    Me.ctlInheritedList.TotalIncluded = False
    Me.ctlInheritedList.UseCompatibleStateImageBehavior = False
    Me.ctlInheritedList.View = System.Windows.Forms.View.Details
    '
    'pnlButtons
    '
    Me.pnlButtons.BackColor = System.Drawing.SystemColors.Control
    Me.pnlButtons.Controls.Add(Me.lblNote)
    Me.pnlButtons.Controls.Add(Me.lblfrmname)
    Me.pnlButtons.Controls.Add(Me.btnCancel)
    Me.pnlButtons.Controls.Add(Me.btnFind)
    Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlButtons.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.pnlButtons.ForeColor = System.Drawing.SystemColors.ControlText
    Me.pnlButtons.Location = New System.Drawing.Point(0, 0)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(644, 17)
    Me.pnlButtons.SkipBackColorOverride = False
    Me.pnlButtons.SkipForeColorOverride = False
    Me.pnlButtons.TabIndex = 3
    '
    'lblNote
    '
    Me.lblNote.BackColor = System.Drawing.Color.Transparent
    Me.lblNote.Dock = System.Windows.Forms.DockStyle.Left
    Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblNote.ForeColor = System.Drawing.Color.Maroon
    Me.lblNote.Location = New System.Drawing.Point(199, 0)
    Me.lblNote.Name = "lblNote"
    Me.lblNote.Size = New System.Drawing.Size(371, 17)
    Me.lblNote.TabIndex = 16
    Me.lblNote.Text = "COLUMN REPOSITIONING will only take place after ""Save Setting"""
    Me.lblNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblfrmname
    '
    Me.lblfrmname.BackColor = System.Drawing.Color.Transparent
    Me.lblfrmname.Dock = System.Windows.Forms.DockStyle.Left
    Me.lblfrmname.Location = New System.Drawing.Point(130, 0)
    Me.lblfrmname.Name = "lblfrmname"
    Me.lblfrmname.Size = New System.Drawing.Size(69, 17)
    Me.lblfrmname.TabIndex = 15
    Me.lblfrmname.Text = "Net Position(Trade Wise)"
    Me.lblfrmname.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'btnCancel
    '
    Me.btnCancel.ChangeBackGroundImageAtRunTime = False
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Left
    Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.btnCancel.Location = New System.Drawing.Point(65, 0)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.OverrideForeColor = False
    Me.btnCancel.Size = New System.Drawing.Size(65, 17)
    Me.btnCancel.TabIndex = 5
    Me.btnCancel.Text = "Close"
    '
    'btnFind
    '
    Me.btnFind.ChangeBackGroundImageAtRunTime = False
    Me.btnFind.Dock = System.Windows.Forms.DockStyle.Left
    Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.btnFind.Location = New System.Drawing.Point(0, 0)
    Me.btnFind.Name = "btnFind"
    Me.btnFind.OverrideForeColor = False
    Me.btnFind.Size = New System.Drawing.Size(65, 17)
    Me.btnFind.TabIndex = 2
    Me.btnFind.Text = "Refresh"
    '
    'pnlHeader
    '
    Me.pnlHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.pnlHeader.ForeColor = System.Drawing.SystemColors.ControlText
    Me.pnlHeader.Location = New System.Drawing.Point(3, 397)
    Me.pnlHeader.Margin = New System.Windows.Forms.Padding(0)
    Me.pnlHeader.Name = "pnlHeader"
    Me.pnlHeader.Size = New System.Drawing.Size(225, 75)
    Me.pnlHeader.SkipBackColorOverride = True
    Me.pnlHeader.SkipForeColorOverride = False
    Me.pnlHeader.TabIndex = 2
    '
    'pnlSearch
    '
    Me.pnlSearch.AutoScroll = True
    Me.pnlSearch.Controls.Add(Me.pnlHeader)
    Me.pnlSearch.Controls.Add(Me.TableLayoutPanel1)
    Me.pnlSearch.Controls.Add(Me.scNetPosition)
    Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Left
    Me.pnlSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.pnlSearch.ForeColor = System.Drawing.SystemColors.ControlText
    Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
    Me.pnlSearch.Name = "pnlSearch"
    Me.pnlSearch.Size = New System.Drawing.Size(228, 491)
    Me.pnlSearch.SkipBackColorOverride = True
    Me.pnlSearch.SkipForeColorOverride = False
    Me.pnlSearch.TabIndex = 5
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.cboReportType, 1, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.lblReportType, 0, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 369)
    Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 1
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(225, 27)
    Me.TableLayoutPanel1.TabIndex = 3
    '
    'cboReportType
    '
    Me.cboReportType.BackColor = System.Drawing.Color.White
    Me.cboReportType.Dock = System.Windows.Forms.DockStyle.Fill
    Me.cboReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboReportType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cboReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.cboReportType.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cboReportType.Location = New System.Drawing.Point(70, 3)
    Me.cboReportType.Name = "cboReportType"
    Me.cboReportType.Size = New System.Drawing.Size(152, 21)
    Me.cboReportType.TabIndex = 1
    '
    'lblReportType
    '
    Me.lblReportType.AutoSize = True
    Me.lblReportType.BackColor = System.Drawing.SystemColors.Control
    Me.lblReportType.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblReportType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.lblReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.lblReportType.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblReportType.Location = New System.Drawing.Point(3, 0)
    Me.lblReportType.Name = "lblReportType"
    Me.lblReportType.Size = New System.Drawing.Size(61, 27)
    Me.lblReportType.SkipBackColorOverride = False
    Me.lblReportType.SkipFontOverride = False
    Me.lblReportType.SkipForeColorOverride = False
    Me.lblReportType.TabIndex = 1
    Me.lblReportType.Text = "Rpt Type"
    Me.lblReportType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'scNetPosition
    '
    Me.scNetPosition.Account = ""
    Me.scNetPosition.Aggregate = False
    Me.scNetPosition.AutoSize = True
    Me.scNetPosition.BackColor = System.Drawing.SystemColors.Control
    Me.scNetPosition.DisableBuyIntra = True
    Me.scNetPosition.DisableFields = True
    Me.scNetPosition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.scNetPosition.ForeColor = System.Drawing.SystemColors.ControlText
    Me.scNetPosition.Group = True
    Me.scNetPosition.Individual = False
    Me.scNetPosition.Location = New System.Drawing.Point(0, -3)
    Me.scNetPosition.LoginDetails = Nothing
    Me.scNetPosition.Name = "scNetPosition"
    Me.scNetPosition.SelectedAccount = ""
    Me.scNetPosition.SelectedBuySell = "0"
    Me.scNetPosition.SelectedDisplayExpiryDate = ""
    Me.scNetPosition.SelectedDisplayStrikePrice = ""
    Me.scNetPosition.selectedExchange = ""
    Me.scNetPosition.SelectedExchangeId = "0"
    Me.scNetPosition.SelectedId = ""
    Me.scNetPosition.SelectedInstrumentName = ""
    Me.scNetPosition.selectedMarket = ""
    Me.scNetPosition.SelectedMarketId = "0"
    Me.scNetPosition.SelectedOptionType = ""
    Me.scNetPosition.selectedSegment = ""
    Me.scNetPosition.SelectedSegmentId = ""
    Me.scNetPosition.SelectedSeries = ""
    Me.scNetPosition.SelectedSymbol = ""
    Me.scNetPosition.ShowAccount = True
    Me.scNetPosition.ShowAggregate = False
    Me.scNetPosition.ShowBackOfficeNProfile = True
    Me.scNetPosition.ShowBuySell = False
    Me.scNetPosition.ShowExchange = True
    Me.scNetPosition.ShowExpiryDate = True
    Me.scNetPosition.ShowId = False
    Me.scNetPosition.ShowInstrumentType = True
    Me.scNetPosition.ShowIntraDay = True
    Me.scNetPosition.ShowIntraDayBuySell = True
    Me.scNetPosition.ShowOptionType = True
    Me.scNetPosition.ShowProfile = False
    Me.scNetPosition.ShowSegment = True
    Me.scNetPosition.ShowSeries = False
    Me.scNetPosition.ShowStrikePrice = True
    Me.scNetPosition.ShowSymbol = True
    Me.scNetPosition.ShowUserTypeSelection = True
    Me.scNetPosition.Size = New System.Drawing.Size(292, 400)
    Me.scNetPosition.SkipOverride = False
    Me.scNetPosition.TabIndex = 0
    '
    'sbpNetMTM
    '
    Me.sbpNetMTM.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
    Me.sbpNetMTM.Name = "sbpNetMTM"
    Me.sbpNetMTM.Size = New System.Drawing.Size(4, 17)
    '
    'sbpNetProfit
    '
    Me.sbpNetProfit.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
    Me.sbpNetProfit.Name = "sbpNetProfit"
    Me.sbpNetProfit.Size = New System.Drawing.Size(0, 17)
    '
    'frmListNetPosition_TradeWise
    '
    Me.AcceptButton = Me.btnFind
    Me.AllowWinStateSave = True
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(872, 513)
    Me.Controls.Add(Me.pnlSearchResult)
    Me.Controls.Add(Me.pnlSearch)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
    Me.IS_DockObjReq = True
    Me.IS_MWLinked = True
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.MyText = "Net Position (Trade Wise)"
    Me.Name = "frmListNetPosition_TradeWise"
    Me.ShowInTaskbar = False
    Me.Tag = ""
    Me.Text = "Net Position (Trade Wise)"
    Me.Controls.SetChildIndex(Me.pnlSearch, 0)
    Me.Controls.SetChildIndex(Me.pnlSearchResult, 0)
    Me.pnlSearchResult.ResumeLayout(False)
    Me.pnlButtons.ResumeLayout(False)
    Me.pnlSearch.ResumeLayout(False)
    Me.pnlSearch.PerformLayout()
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub

#Region "Properties"

  ''' <summary>
  ''' ManualRefresh only reports mblnIsServletRefresh; the property cannot change the flag.
  ''' </summary>
  Public ReadOnly Property ManualRefresh() As Boolean
    Get
      Return mblnIsServletRefresh
    End Get
  End Property

  ''' <summary>
  ''' NetPositionHash is Shared, so every instance of the form returns the same
  ''' mobjNetPosLocationMap, and because Hashtable is a reference type callers get that table
  ''' itself.
  ''' </summary>
  Public Shared ReadOnly Property NetPositionHash() As Hashtable
    Get
      Return mobjNetPosLocationMap
    End Get
  End Property

  Public WriteOnly Property SetSymbol() As String
    Set(ByVal Value As String)
      ' Setting a value also makes the field visible, so a preset value is never hidden.
      With Me.scNetPosition
        .SelectedSymbol = Value
        .ShowSymbol = True
      End With
    End Set
  End Property

  ''' <summary>
  ''' SetSeries follows the SetSymbol pattern, and setting it overrides the ShowSeries = False that
  ''' InitializeComponent applies.
  ''' </summary>
  Public WriteOnly Property SetSeries() As String
    Set(ByVal Value As String)
      With Me.scNetPosition
        .SelectedSeries = Value
        .ShowSeries = True
      End With
    End Set
  End Property

  ''' <summary>
  ''' SetInstrumentName pairs the name with ShowInstrumentType, so the instrument type field becomes
  ''' visible whenever a name is preset.
  ''' </summary>
  Public WriteOnly Property SetInstrumentName() As String
    Set(ByVal Value As String)
      With Me.scNetPosition
        .SelectedInstrumentName = Value
        .ShowInstrumentType = True
      End With
    End Set
  End Property

#End Region

#Region "Informed Events"

  Private Sub frmListNetPosition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' The header image is optional; when ColumnHeader.gif is absent from the startup folder the
    ' button panel keeps its plain background.
    If IO.File.Exists(Application.StartupPath & "\ColumnHeader.gif") Then
      Me.pnlButtons.BackgroundImage = New System.Drawing.Bitmap(Application.StartupPath & "\ColumnHeader.gif")
    End If

    Dim objAppsettingReader As New Configuration.AppSettingsReader
    Dim blnShowSumWindow As Boolean
    Try
      ' If the key is missing or not a Boolean, the flag stays False and only "Detailed" is
      ' offered.
      blnShowSumWindow = objAppsettingReader.GetValue("ShowSummaryInNetPosition", GetType(Boolean))
    Catch ex As Exception
      Trace.WriteLine(" Error while reading ShowSummaryInNetPosition Flag from the config file. " & ex.Message)
    End Try

    ' After a partial download, the main window's event calls
    ' HandleNetPositionRefreshAfterPartialDownload on this form.
    AddHandler gfrmMDIMain.RefreshNetPositionBookAfterPartialDownload, AddressOf HandleNetPositionRefreshAfterPartialDownload

    SetNameParameters()

    ' ScreenId replaces the "0" set in InitializeComponent, and the search control gets the login
    ' details before the report types and panels are set up.
    ctlInheritedList.ScreenId = SCREEN_LIST_TRADENETPOSITION
    scNetPosition.LoginDetails = gobjUtilityLoginDetails

    ' TotalIncluded is switched on here, overriding the designer value of False.
    Me.ctlInheritedList.TotalIncluded = True
    ' This uses the same check as the table opening further down, so the list and the tables agree
    ' on the data source.
    ctlInheritedList.FetchNSaveToLDB = FetchFromLocalDatabase(gobjUtilityLoginDetails.UserId, gobjUtilityLoginDetails.UserBackOfficeId)
    ' Sorting is turned off so items keep the order they are added in, which keeps "Detailed"
    ' first.
    cboReportType.Sorted = False
    Me.cboReportType.Items.Add("Detailed")
    If blnShowSumWindow = True Then
      Me.cboReportType.Items.Add("Client Summary")
      Me.cboReportType.Items.Add("Script Summary")
    End If
    ' Index 0 is always valid because "Detailed" is added before this, whatever the config flag.
    Me.cboReportType.SelectedIndex = 0
    SetRefreshOnCheckBoxClick()
    Me.sbarStatusStrip.Visible = True
    ' The search panel is handed to the dockable panel together with the result panel and the dock
    ' manager.
    ShowDockableMsgPnl(Me, Me.pnlSearch, "NetPosition(Trade Wise) Search.", 3, Me.pnlSearchResult, Me.dockmanger)

    If FetchFromLocalDatabase(gobjUtilityLoginDetails.UserId, gobjUtilityLoginDetails.UserBackOfficeId) Then
      ' The tables are opened while holding the shared connection's lock. A failure here is only
      ' traced, and loading still continues.
      SyncLock gobjTransactionConn
        Try
          LDB.Order.OpenTable(gobjTransactionConn, gobjUtilityLoginDetails.UserId, Application.StartupPath, False)
          LDB.MarginPosition.OpenTable(gobjTransactionConn, gobjUtilityLoginDetails.UserId, False)
          LDB.NetPositions.CheckViews(gobjTransactionConn, gobjUtilityLoginDetails.UserId, Application.StartupPath, 0, False)
        Catch objException As Exception
          Trace.WriteLine("Error in NetPosition Load" & objException.Message)
        End Try
      End SyncLock
    End If

    ' mblnLoadCompleted is set only after the tables are opened, or the open fails and is traced,
    ' so it marks the end of setup.
    mblnLoadCompleted = True
    ' The search panel's shown or hidden state is applied from mblnDockpnlstate, which Closing
    ' resets to False.
    ShowHideSearchPnl(dockmanger, mblnDockpnlstate)

    ' This is attached only at the end of Load, so column resizes made during setup are not passed
    ' to it.
    AddHandler ctlInheritedList.ColumnResizePositionComplete, AddressOf onColoPositonsChanged

  End Sub

  Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
    ' Both the Refresh button and the Enter key lead here, because btnFind is the form's
    ' AcceptButton.
    ListNetPositions(True, False, "", "", "", Nothing, "")
  End Sub

  Private Sub frmListNetPosition_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    ' The close message is sent only when MTM refresh or a local-database mode is on.
    If gblnRefreshMTM = True OrElse gblnLDBSelf = True OrElse gblnLDBAll = True Then
      SendCloseMessage()
    End If

    MyClass.Hide()
    ' The entry is removed under the key "frmListNetPosition", the same name that Activated writes
    ' to gstrActivePopupWin.
    gfrmSwitchPopupWinColl.Remove("frmListNetPosition")
    mblnDockpnlstate = False
    ' Cancelling the close keeps this instance alive and only hides it, so reopening reuses the
    ' same form, its search values and its event subscriptions.
    e.Cancel = True

  End Sub

  Private Sub ctlInheritedList_ColumnResizePositionComplete() Handles ctlInheritedList.ColumnResizePositionComplete
    ' These two conditions are exact opposites, so exactly one branch runs: save to the local
    ' database when either flag is set, otherwise save to file.
    If gblnLDBSelf = True OrElse gblnLDBAll = True Then
      mobjNetPositionScreen.ColumnSettingChanged()
    End If
    If gblnLDBSelf = False AndAlso gblnLDBAll = False Then
      SetColumnDtlsFrmFile()
    End If
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    ' Close raises Closing, which cancels and hides the form, so this button only hides it.
    Me.Close()
  End Sub

  Private Sub frmListNetPosition_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
    gstrActivePopupWin = "frmListNetPosition"

    ' When gblnSetBlankBankOfficeId is set, the account is cleared on every activation, so an
    ' account chosen earlier does not carry over.
    If gblnSetBlankBankOfficeId Then
      Me.scNetPosition.SelectedAccount = ""
    End If

    ' Focus is moved to the list on activation and on GotFocus, so keys reach the list rather than
    ' the search control.
    Me.ctlInheritedList.Focus()
  End Sub

  Private Sub frmListNetPosition_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.Delete Then

      ' Escape does nothing while a multi-form owner is set, and Delete is swallowed in every
      ' case.
      If e.KeyCode = Keys.Escape AndAlso SetMultiFrmOnwer Is Nothing Then
        If gblnFeezeKeyBooks = False Then
          ' As with the Close button, this only hides the form before focus moves on to another
          ' popup window.
          Me.Close()
          ShiftBetweenPopupWindowsOnEscape(True)
        Else
          ' While key books are frozen, Escape switches to another popup instead of closing this
          ' one.
          ShiftBetweenPopupWindows(True)
        End If
      End If

    Else
      ' Ctrl+Tab moves between popup windows without going through the MDI key handler.
      If e.Control = True AndAlso e.KeyCode = Keys.Tab Then
        ShiftBetweenPopupWindows(True)
      Else
        If e.KeyCode = Keys.F5 Then
          ' F5 toggles the search panel; when it is now shown, focus goes to its exchange field,
          ' otherwise the form is activated.
          ShowHideSearchPnl(dockmanger, mblnDockpnlstate)
          If mblnDockpnlstate = True Then
            Me.scNetPosition.setFocusOnExchange()
          Else
            Me.Activate()
          End If
          ' Marking F5 as handled stops it from also reaching the MDI key handler.
          e.Handled = True
        Else
          ' Any other key goes to the main window, so global shortcuts still work while this form
          ' has focus.
          gfrmMDIMain.frmMDI_KeyDown(sender, e)
        End If
      End If
    End If

  End Sub

  Private Sub frmListNetPosition_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
    Me.ctlInheritedList.Focus()
  End Sub

#End Region

#Region "Save Column Width Methods"

  ''' <summary>
  ''' Both arrays get the same widths, keyed by each column's Index, its place in the Columns
  ''' collection, so a width stays with its column even when the user drags columns into a new
  ''' order.
  ''' </summary>
  Private Sub StoreColumnWidths()
    Dim objColHeader As ColumnHeader
    Try
      ' ReDim takes the upper bound, not the length, so each array gets one slot more than there
      ' are columns. With 5 columns the indices run 0 to 5 and slot 5 stays 0.
      ReDim mintOriginalColumnWidths(Me.ctlInheritedList.Columns.Count)
      ReDim mintColumnWidthsToSet(Me.ctlInheritedList.Columns.Count)
      For Each objColHeader In ctlInheritedList.Columns
        mintOriginalColumnWidths(objColHeader.Index) = objColHeader.Width
        mintColumnWidthsToSet(objColHeader.Index) = objColHeader.Width
      Next
    Catch ex As Exception
      ' A failure is only traced, so the arrays keep whatever widths were stored before the error.
      Trace.WriteLine(" Error in StoreColumnWidths : " & ex.Message)
    End Try
  End Sub

#End Region


End Class
