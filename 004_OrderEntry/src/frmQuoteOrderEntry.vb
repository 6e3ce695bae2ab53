''' <summary>
''' Quote order entry, opened by the menu's Manual Quote Entry; it holds the order-entry settings the
''' user settings give it (retain client, confirm-before-send control, last back-office id).
''' </summary>
Public Class frmQuoteOrderEntry
    Inherits GUI.cmpForm

    Public Shared RETAIN_CLIENT As Boolean = False
    Public Shared CONTROL_ON_ORDER_ENTRY As Boolean = True
    Public Shared BACKOFFICE_ID_OF_PREVIOUS_ORDER As String = ""

    Public Sub New()
        MyBase.New()
        Me.Text = "Quote Order Entry"
    End Sub
End Class
