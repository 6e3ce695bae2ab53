' Hosts a buy/sell order control in a fixed-size floating window whose width comes from a value
' set before the form loads and whose position comes from saved per-user window settings. Callers
' set SetMaxScreenBounds, then call Addorder or EditOrder, which size the form to the order rows
' and pass the data on to the hosted control. Closing is intercepted so the form only hides and
' keeps its instance, recording its location for SaveWinSizenLoc to store. Settings are read and
' written through the SQL store when either LDB flag is set, and otherwise through the SQLite
' store.
Imports CommonFunctionsAndClasses
Imports GUI


Public Class frmFloatingOrder

#Region "Declarations"
    ''' <summary>
    ''' Width basis for every size below (form width is this minus 20); it must be set before Load,
    ''' because Load fixes the form's size from it.
    ''' </summary>
    Private mintMaxScreenWidth As Integer
    ''' <summary>
    ''' Captured when the form is closed (hidden); SaveWinSizenLoc treats an X of 0 as not yet
    ''' captured.
    ''' </summary>
    Private mCurrFormLocation As Drawing.Point
    ''' <summary>
    ''' Cleared on mouse up.
    ''' </summary>
    Private mblnClick As Boolean = False
    Private mouse_offset As Drawing.Point
    Private mintLeft As Integer = 0
    Private mintRight As Integer = 0
    Private newLocation As Point
#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.MouseDown, AddressOf frmFloatingOrder_MouseDown
        AddHandler Me.MouseMove, AddressOf frmFloatingOrder_MouseMove

    End Sub

#Region "Properties"
    ''' <summary>
    ''' Write-only; has to be assigned before the form is first shown, since Load uses it at once.
    ''' </summary>
    Public WriteOnly Property SetMaxScreenBounds() As Integer
        Set(ByVal value As Integer)
            mintMaxScreenWidth = value
        End Set
    End Property
#End Region

    Private Sub frmFloatingOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' OrderSent closes the form, and the Closing handler turns that into a hide.
        AddHandler ctlBuySellControl.OrderSent, AddressOf HideOrderEntryControl
        AddHandler ctlBuySellControl.ForceFullOrderSent, AddressOf OrderSentShowBroadCastMsg

        ' Equal minimum and maximum sizes lock the form at one height, so the user cannot resize
        ' it.
        Me.MaximumSize = New Size(mintMaxScreenWidth - 20, 100)
        Me.MinimumSize = New Size(mintMaxScreenWidth - 20, 100)

        SetSizeNLoc()
    End Sub

    Public Function CurrentKey() As String
        Return ctlBuySellControl.CurrentKey()
    End Function

    Private Sub SetSizeNLoc()
        Dim mobjFloatingOrderLocation As Hashtable = Nothing
        If gblnLDBSelf OrElse gblnLDBAll Then
            mobjFloatingOrderLocation = UserWindowSettingsSQL.GetWindowsLocationAndSize(gobjUserScreenFieldsConn, gobjUtilityLoginDetails.UserId)
        Else
            mobjFloatingOrderLocation = UserWindowSettings.GetWindowsLocationAndSize(gobjSQLLiteUserScreenFieldsCon, gobjUtilityLoginDetails.UserId)
        End If

        ' The key "FRMFLOATINGORDER" is the one SaveWinSizenLoc writes; only the location is
        ' restored, because the size is always recomputed.
        If mobjFloatingOrderLocation IsNot Nothing AndAlso mobjFloatingOrderLocation.ContainsKey("FRMFLOATINGORDER") Then
            Dim objWin As WindowLocationAndSize = CType(mobjFloatingOrderLocation("FRMFLOATINGORDER"), WindowLocationAndSize)
            Me.Location = objWin.Location
            objWin = Nothing
            mobjFloatingOrderLocation.Clear()
            mobjFloatingOrderLocation = Nothing
        Else
            ' With no saved entry, the form sits 2 pixels above the main window's broadcast line
            ' when that line is shown, or else at the fixed point (10, 465).
            If gblnShowSingleLineBroadCast Then
                Me.Location = New System.Drawing.Point(10, gfrmMDIMain.txtBroadcast.Top - 2)
            Else
                Me.Location = New System.Drawing.Point(10, 465)
            End If
        End If
    End Sub

    Public Sub SaveWinSizenLoc()
        Try
            Dim mobjFloatingOrderLocation As Hashtable
            mobjFloatingOrderLocation = New Hashtable
            ' An X of 0 (Closing has not run, or the form really sat at the left edge) makes it
            ' fall back to the current location.
            If mCurrFormLocation.X = Nothing Then mCurrFormLocation = Me.Location
            Dim objWin As New WindowLocationAndSize("FRMFLOATINGORDER", mCurrFormLocation.X, mCurrFormLocation.Y, Me.Size.Width, Me.Size.Height)
            mobjFloatingOrderLocation.Add("FRMFLOATINGORDER", objWin)

            If gblnLDBSelf OrElse gblnLDBAll Then
                UserWindowSettingsSQL.SaveWindowsLocationAndSize(gobjUserScreenFieldsConn, mobjFloatingOrderLocation, False)
            Else
                UserWindowSettings.SaveWindowsLocationAndSize(gobjSQLLiteUserScreenFieldsCon, mobjFloatingOrderLocation, False)
            End If
        Catch ex As Exception
            'In case not able to save the Win sizes
        End Try
    End Sub

    Private Sub HideOrderEntryControl(ByVal pblnOrderSent As Boolean)
        ' The Closing handler cancels this close, so the same instance stays alive for later
        ' Addorder or EditOrder calls.
        Me.Close()
    End Sub

    Public Sub OrderSentShowBroadCastMsg(ByVal pstrMessage As String, ByVal pstrBuySellIndicator As String)
        gfrmMDIMain.OrderSentShowBroadCastMsg(pstrMessage, pstrBuySellIndicator)
    End Sub

    Public Sub Addorder(ByVal pobjOrdersDetails As ArrayList)

        Me.Text = "Order Entry"

        ' Several orders get 88 pixels per row plus 35 for the label; for 3 orders the height is
        ' 88*3+35 = 299. A single order uses 100 for the form and 76 for the control.
        If pobjOrdersDetails.Count > 1 Then
            Dim lintOneRowHeight As Integer = 88
            Dim lintLabelHeight As Integer = 35
            Dim lintHT As Integer = (lintOneRowHeight * pobjOrdersDetails.Count) + lintLabelHeight
            Me.MaximumSize = New Size(mintMaxScreenWidth - 20, lintHT)
            Me.MinimumSize = New Size(mintMaxScreenWidth - 20, lintHT)
            Me.Size = New Size(mintMaxScreenWidth - 20, lintHT)
            ctlBuySellControl.Height = lintHT
        Else
            Me.MaximumSize = New Size(mintMaxScreenWidth - 20, 100)
            Me.MinimumSize = New Size(mintMaxScreenWidth - 20, 100)
            Me.Size = New Size(mintMaxScreenWidth - 20, 100)
            ctlBuySellControl.Height = 76
        End If

        ctlBuySellControl.Visible = True
        ' The size is set before the orders are handed over, so the control is laid out at its
        ' final height.
        ctlBuySellControl.AddOrder(pobjOrdersDetails)
        ctlBuySellControl.SetFocusOnControl()
    End Sub

    Public Sub EditOrder(ByVal pobjOrderInfo As OrderEntry.OrderInfo)

        Me.Text = "Order Entry"

        ' Editing always shows one order, so it uses the single-row height.
        Me.MaximumSize = New Size(mintMaxScreenWidth - 20, 100)
        Me.MinimumSize = New Size(mintMaxScreenWidth - 20, 100)
        Me.Size = New Size(mintMaxScreenWidth - 20, 100)
        ctlBuySellControl.Visible = True
        ctlBuySellControl.EditOrder(pobjOrderInfo)
        ctlBuySellControl.SetFocusOnControl()
    End Sub

    ''' <summary>
    ''' Records the location, hides the form and cancels the close, so the form is never disposed
    ''' here.
    ''' </summary>
    Private Sub frmFloatingOrder_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        mCurrFormLocation = Me.Location
        Me.SuspendLayout()
        Me.Hide()
        Me.ResumeLayout()
        e.Cancel = True
    End Sub

    Private Sub frmFloatingOrder_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        mblnClick = False
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' Forces the normal window state on every resize, so the form cannot be maximized or
        ' minimized away from its fixed size.
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        MyBase.OnResize(e)
    End Sub

    Private Sub frmFloatingOrder_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form, which hides it.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Delete Then
        ElseIf e.KeyCode = Keys.F1 Then
        ElseIf e.KeyCode = Keys.F2 Then
        ElseIf e.KeyCode = Keys.Add Then
        ElseIf e.KeyCode = Keys.Subtract Then
        Else
            ' Keys not matched above go to the main window's key handler, so its shortcuts still
            ' work while this form has focus; Delete, F1, F2, Add and Subtract are not passed on.
            gfrmMDIMain.frmMDI_KeyDown(sender, e)
        End If
    End Sub
End Class
