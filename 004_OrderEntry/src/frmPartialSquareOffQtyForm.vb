''' <summary>
''' Asks the quantity of a partial square off, at most the carried-forward quantity of the
''' position (its sign does not matter); OK raises QtySelected with it (frmListNetPosition.SquareOff).
''' </summary>
Public Class frmPartialSquareOffQtyForm
    Inherits GUI.cmpForm

    ''' <summary>
    ''' The quantity passed is always positive and lies between 1 and the dialog's Maximum, whatever
    ''' the sign of the position.
    ''' </summary>
    Public Event QtySelected(ByVal pintQuantity As Integer)

    Private nudQuantity As New NumericUpDown
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button

    Public Sub New(ByVal pintCarriedForwardQty As Integer)
        MyBase.New()
        Me.Text = "Partial Square Off"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(260, 80)
        Dim lblQuantity As New Label
        lblQuantity.Text = "Quantity (max " & Math.Abs(pintCarriedForwardQty) & ")"
        lblQuantity.SetBounds(10, 12, 130, 20)
        nudQuantity.Minimum = 1
        ' Math.Max keeps Maximum at or above the Minimum of 1, so -40 gives 40 and 0 gives 1.
        nudQuantity.Maximum = Math.Max(1, Math.Abs(pintCarriedForwardQty))
        ' The box starts at the full quantity, so pressing OK or Enter without changing it selects
        ' everything carried forward.
        nudQuantity.Value = nudQuantity.Maximum
        nudQuantity.SetBounds(145, 10, 100, 20)
        btnOK.Text = "OK"
        btnOK.SetBounds(90, 45, 75, 25)
        btnCancel.Text = "Cancel"
        btnCancel.SetBounds(170, 45, 75, 25)
        Me.Controls.AddRange(New Control() {lblQuantity, nudQuantity, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Handlers run before the dialog closes. Cancel never raises the event.
        RaiseEvent QtySelected(CInt(nudQuantity.Value))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
