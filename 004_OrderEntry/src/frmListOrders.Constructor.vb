Partial Public Class frmListOrders

    ' Runs the designer's InitializeComponent.
    Public Sub New()
        ' The cmpForm base constructor has to finish first, so InitializeComponent builds the
        ' fields below on a fully constructed form.
        MyBase.New()
        InitializeComponent()
    End Sub

    ' Controls that InitializeComponent (frmListOrders.vb) creates.
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these fields use WithEvents, any Handles clauses bind to them, and assigning a
    ''' different control to one moves its handlers to it.
    ''' </summary>
    Friend WithEvents pnlSearch As GUI.cmpPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblBook As GUI.cmpLabel
    Friend WithEvents lblStatus As GUI.cmpLabel
    Friend WithEvents lblOrderNumber As GUI.cmpLabel
    Friend WithEvents plnSearchControlExtraControls As GUI.cmpPanel
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents lblfrmname As System.Windows.Forms.Label
    Friend WithEvents btnCancel As GUI.cmpButton
    Friend WithEvents pnlSearchResult As GUI.cmpPanel
    Friend WithEvents lblTrades As System.Windows.Forms.Label
End Class
