<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExchangeTime
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ctlTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PnlTime = New System.Windows.Forms.Panel
        Me.GrpHeader = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LbHdrExchange = New System.Windows.Forms.Label
        Me.GrpHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlTimer
        '
        Me.ctlTimer.Interval = 1000
        '
        'PnlTime
        '
        Me.PnlTime.AutoScroll = True
        Me.PnlTime.AutoScrollMargin = New System.Drawing.Size(5, 5)
        Me.PnlTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.PnlTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTime.Location = New System.Drawing.Point(0, 36)
        Me.PnlTime.Name = "PnlTime"
        Me.PnlTime.Size = New System.Drawing.Size(256, 116)
        Me.PnlTime.TabIndex = 0
        '
        'GrpHeader
        '
        Me.GrpHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.GrpHeader.Controls.Add(Me.Label2)
        Me.GrpHeader.Controls.Add(Me.Label1)
        Me.GrpHeader.Controls.Add(Me.LbHdrExchange)
        Me.GrpHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.GrpHeader.Location = New System.Drawing.Point(0, 0)
        Me.GrpHeader.Name = "GrpHeader"
        Me.GrpHeader.Size = New System.Drawing.Size(256, 36)
        Me.GrpHeader.TabIndex = 2
        Me.GrpHeader.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(132, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 24)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Opening Status"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(193, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Closing Status"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbHdrExchange
        '
        Me.LbHdrExchange.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.LbHdrExchange.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbHdrExchange.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbHdrExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbHdrExchange.Location = New System.Drawing.Point(3, 8)
        Me.LbHdrExchange.Name = "LbHdrExchange"
        Me.LbHdrExchange.Size = New System.Drawing.Size(128, 24)
        Me.LbHdrExchange.TabIndex = 3
        Me.LbHdrExchange.Text = "Exchange Time"
        Me.LbHdrExchange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ExchangeTime
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.PnlTime)
        Me.Controls.Add(Me.GrpHeader)
        Me.Name = "ExchangeTime"
        Me.Size = New System.Drawing.Size(256, 152)
        Me.GrpHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlTimer As System.Windows.Forms.Timer
    Friend WithEvents PnlTime As System.Windows.Forms.Panel
    Friend WithEvents GrpHeader As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LbHdrExchange As System.Windows.Forms.Label

End Class
