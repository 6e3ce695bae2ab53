' frmScripAdd is a tool window that hosts ctlScriptAdd, a multi-leg scrip entry control, for one
' frmMultiLegMW market watch. Load wires the control's events to handlers that pass rows and
' validation results to that market watch or show errors. setInitialInfo configures the legs and
' sizes the window, and RefreshForm resets it before each use. Closing only hides the form, so the
' instance is reused, and its position is stored in a SQL or SQLite settings store depending on
' global flags. mblnIsEvntRaised links the Enter key to those events.
Option Explicit On

Imports System.ComponentModel
Imports CommonDialog

Partial Public Class frmScripAdd

    ''' <summary>
    ''' This is user32 SetFocus under another name; it hands keyboard focus back to the market watch
    ''' window when this form hides.
    ''' </summary>
    Private Declare Function Putfocus Lib "user32" Alias "SetFocus" (ByVal hwnd As IntPtr) As IntPtr

#Region "Declarations"
    ''' <summary>
    ''' This must be assigned through setActiveMW before the control raises events, because the
    ''' handlers use it without a null check.
    ''' </summary>
    Private mfrmActiveMW As frmMultiLegMW
    ''' <summary>
    ''' The location is captured in Closing just before hiding, so saveSizeNLocation can store it
    ''' after the form is no longer visible.
    ''' </summary>
    Private mCurrFormLocation As Point
    ''' <summary>
    ''' It is set True when validation finishes or an error is shown, and cleared when a row is
    ''' added or the form is refreshed. While it is True, the next Enter press clears it instead of
    ''' validating.
    ''' </summary>
    Private mblnIsEvntRaised As Boolean = False
#End Region
#Region "Events"
    Public Event ValidationFinished()
    Public Event AddRow(ByVal pstrMessage As String)
    Public Event InvalidSelection(ByVal pStrError As String)
    Public Event GetInfoOnRowAdd(ByRef pstrReturnInfo As String)
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Properties"
    Public WriteOnly Property setActiveMW() As frmMultiLegMW
        Set(ByVal Value As frmMultiLegMW)
            mfrmActiveMW = Value
        End Set
    End Property
    Public ReadOnly Property getctlScript() As ScripAddMultiLeggedDummy
        Get
            Return Me.ctlScriptAdd
        End Get
    End Property
#End Region
#Region "Control Events"

    Private Sub frmScripAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both ErrorOccured and InvalidSelection are routed to OnErrorOccured, so either one shows
        ' a message and sets the Enter flag.
        AddHandler ctlScriptAdd.ValidationFinished, AddressOf OnValidationFinished
        AddHandler ctlScriptAdd.AddRow, AddressOf AddRowToMW
        AddHandler ctlScriptAdd.ErrorOccured, AddressOf OnErrorOccured
        AddHandler ctlScriptAdd.InvalidSelection, AddressOf OnErrorOccured
        AddHandler ctlScriptAdd.GetInfoOnRowAdd, AddressOf OnSendInfoOnRowAdd
        setSizeNLocation()
    End Sub
    Public Sub OnValidationFinished()
        mblnIsEvntRaised = True
        ' If the market watch this form serves is no longer the globally active one, validation is
        ' not passed on; the form just closes, which Closing turns into a hide.
        If mfrmActiveMW.Handle.ToInt64() <> gfrmActiveMarketWatch.Handle.ToInt64() Then
            Me.Close()
        Else
            mfrmActiveMW.OnValidationFinished()
        End If
    End Sub
    Public Sub AddRowToMW(ByVal pstrMessage As String)
        mfrmActiveMW.AddRowToMW(pstrMessage)
        ' Clearing the flag after a row is added lets the next Enter press start validation again.
        mblnIsEvntRaised = False
    End Sub

    Public Sub OnErrorOccured(ByVal pStrError As String)
        mblnIsEvntRaised = True
        MyMessage.Show(pStrError, gstrMyTitle, Text, CustomDialogIcons.Information)
    End Sub
    Public Sub OnSendInfoOnRowAdd(ByRef pstrReturnInfo As String)
        ' The row info is filled in only when gblnMarketWatchLocal is set; otherwise
        ' pstrReturnInfo comes back as the caller passed it.
        If (gblnMarketWatchLocal = True) Then
            mfrmActiveMW.SendInfoOnRowAdd(pstrReturnInfo)
        End If
    End Sub

    Public Sub setInitialInfo(ByVal pintNoOfLegs As Short, ByVal pobjExchList As ArrayList, ByVal pobjMktList As ArrayList, ByVal pobjLegNames As ArrayList, ByVal plngMWID As Long)
        ctlScriptAdd.NumberOfLegs = pintNoOfLegs
        ctlScriptAdd.Exchanges = pobjExchList
        ctlScriptAdd.Markets = pobjMktList
        ctlScriptAdd.LegNames = pobjLegNames
        ' CInt throws OverflowException if the id is outside the Integer range.
        ctlScriptAdd.MarketWatchId = CInt(plngMWID)
        ctlScriptAdd.BussinessLogic = gobjBusinessLogic
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        ' The height is 35 per leg plus 25; for example, 3 legs give 130. It is set while the
        ' border is sizable, and then the border is made fixed again.
        Me.Height = ((((35) * pintNoOfLegs)) + 25)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
    End Sub

    Public Sub AddScript(ByVal pstrMarket As String)

        RefreshForm()
    End Sub

    Public Sub RefreshForm()
        mblnIsEvntRaised = False
        Me.ctlScriptAdd.ClearControls(True)
        Me.ctlScriptAdd.AddLegs()
        Me.ctlScriptAdd.Focus()
        Dim lastControl As ScriptAddControl
        ' This assumes the last child of ctlScriptAdd is a ScriptAddControl; any other type makes
        ' CType throw InvalidCastException.
        lastControl = CType(Me.ctlScriptAdd.Controls.Item(Me.ctlScriptAdd.Controls.Count - 1), ScriptAddControl)
        lastControl.cboExchange.Focus()
    End Sub

    ''' <summary>
    ''' The close is cancelled and the form is hidden instead, so Escape and OnValidationFinished
    ''' only hide it and its state survives for the next RefreshForm.
    ''' </summary>
    Private Sub frmScripAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        mCurrFormLocation = Me.Location

        Me.Hide()
        If Not Me.mfrmActiveMW.IsDisposed Then
            Putfocus(mfrmActiveMW.Handle)
        End If
        e.Cancel = True
    End Sub
#End Region

#Region "Save and Set Size and Location"

    Private Sub setSizeNLocation()
        Dim htblSizeNLocation As Hashtable
        ' Settings come from the SQL store when either LDB flag is set, otherwise from SQLite,
        ' under the key "FRMSCRIPTADD". Only the stored location is applied; if nothing is stored,
        ' the form opens at (2, 70).
        If (gblnLDBSelf = True) Or (gblnLDBAll = True) Then
            htblSizeNLocation = UserWindowSettingsSQL.GetWindowsLocationAndSize(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId, Me.Name)
        Else
            htblSizeNLocation = UserWindowSettings.GetWindowsLocationAndSize(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId, Me.Name)
        End If
        If (Not htblSizeNLocation Is Nothing) AndAlso (htblSizeNLocation.ContainsKey("FRMSCRIPTADD")) Then
            Dim objSizeNLocation As GUI.WindowLocationAndSize
            objSizeNLocation = CType(htblSizeNLocation.Item("FRMSCRIPTADD"), GUI.WindowLocationAndSize)
            Me.Location = objSizeNLocation.Location
            objSizeNLocation = Nothing
            htblSizeNLocation.Clear()
            htblSizeNLocation = Nothing
        Else
            Me.Location = New Point(2, 70)
        End If
    End Sub

    Public Sub saveSizeNLocation()
        Dim objSizeNLocation As GUI.WindowLocationAndSize
        Dim htblSizeNLocation As Hashtable
        Try
            htblSizeNLocation = New Hashtable
            ' X = 0 is treated as never captured. For example, a form that was never hidden still
            ' has (0, 0), so the current Location is used.
            If mCurrFormLocation.X = 0 Then
                mCurrFormLocation = Me.Location
            End If
            objSizeNLocation = New GUI.WindowLocationAndSize("FRMSCRIPTADD", mCurrFormLocation.X, mCurrFormLocation.Y, Me.Size.Width, Me.Size.Height)
            htblSizeNLocation.Add("FRMSCRIPTADD", objSizeNLocation)

            If (gblnLDBSelf = True) Or (gblnLDBAll = True) Then
                UserWindowSettingsSQL.SaveWindowsLocationAndSize(gobjUserScreenFieldsConn, htblSizeNLocation, False)
            Else
                UserWindowSettings.SaveWindowsLocationAndSize(gobjSQLLiteUserScreenFieldsCon, htblSizeNLocation, False)
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Enter validates only when no validation or error event has just fired. After
        ' OnErrorOccured sets the flag, the first Enter only clears it and the next one validates.
        ' Escape hides the form. Both keys are still passed to the base handler, so they are not
        ' consumed here.
        If keyData = Keys.Enter Then
            If Not mblnIsEvntRaised Then
                Me.ctlScriptAdd.validateNReturn()
            Else
                mblnIsEvntRaised = False
            End If
        ElseIf keyData = Keys.Escape Then
            Me.Close()
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
