<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFloatingOrder
    Inherits GUI.cmpForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ctlBuySellControl As OrderEntry.BuySellControl
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ctlBuySellControl = New OrderEntry.BuySellControl
        Me.SuspendLayout()
        '
        'ctlBuySellControl
        '
        Me.ctlBuySellControl.BusinessLogic = Nothing
        Me.ctlBuySellControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlBuySellControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ctlBuySellControl.Location = New System.Drawing.Point(0, 0)
        Me.ctlBuySellControl.Name = "ctlBuySellControl"
        Me.ctlBuySellControl.Size = New System.Drawing.Size(950, 54)
        Me.ctlBuySellControl.TabIndex = 27
        '
        'frmFloatingOrder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1018, 76)
        Me.AutoSize = True
        Me.Controls.Add(Me.ctlBuySellControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1024, 100)
        Me.MinimizeBox = False
        Me.MyText = "Order Entry"
        Me.Name = "frmFloatingOrder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Order Entry"
        Me.Controls.SetChildIndex(Me.ctlBuySellControl, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
