Imports GUI

Partial Class frmNSEAuctionMarketWatch
    Inherits cmpForm

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ctlNSEAuctionMarketWatch As MultiLegMW.MultiLegMW
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ctlNSEAuctionMarketWatch = New MultiLegMW.MultiLegMW
        Me.SuspendLayout()
        '
        'ctlNSEAuctionMarketWatch
        '
        Me.ctlNSEAuctionMarketWatch.AllowDrop = True
        Me.ctlNSEAuctionMarketWatch.BackColor = System.Drawing.Color.Black
        Me.ctlNSEAuctionMarketWatch.ColumnHeaderBGColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ctlNSEAuctionMarketWatch.ColumnHeaderFGColor = System.Drawing.Color.White
        Me.ctlNSEAuctionMarketWatch.ColumnHeaderImage = True
        Me.ctlNSEAuctionMarketWatch.ColumnHeaderSpacing = 20
        Me.ctlNSEAuctionMarketWatch.DisallowEventsOnControl = False
        Me.ctlNSEAuctionMarketWatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlNSEAuctionMarketWatch.FillStyle = Constant.GridConstants.FillStyleBorder.Line_Border
        Me.ctlNSEAuctionMarketWatch.ForceScrollBarCheck = True
        Me.ctlNSEAuctionMarketWatch.GridFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ctlNSEAuctionMarketWatch.Location = New System.Drawing.Point(0, 0)
        Me.ctlNSEAuctionMarketWatch.MW_Columns_Array = Nothing
        Me.ctlNSEAuctionMarketWatch.MW_Rows_Array = Nothing
        Me.ctlNSEAuctionMarketWatch.MWData_2D_Array = Nothing
        Me.ctlNSEAuctionMarketWatch.Name = "ctlNSEAuctionMarketWatch"
        Me.ctlNSEAuctionMarketWatch.ReqCommaInMWValues = False
        Me.ctlNSEAuctionMarketWatch.SearchColumn = Nothing
        Me.ctlNSEAuctionMarketWatch.Size = New System.Drawing.Size(786, 228)
        Me.ctlNSEAuctionMarketWatch.StopAllChangeEffect = False
        Me.ctlNSEAuctionMarketWatch.StopBackGroundBorderFill = False
        Me.ctlNSEAuctionMarketWatch.StopBackGroundFill = False
        Me.ctlNSEAuctionMarketWatch.StopForeGroundBorederFill = False
        Me.ctlNSEAuctionMarketWatch.StopForeGroundFill = False
        Me.ctlNSEAuctionMarketWatch.StopForeGroundFontFill = False
        Me.ctlNSEAuctionMarketWatch.TabIndex = 0
        '
        'frmNSEAuctionMarketWatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(786, 250)
        Me.Controls.Add(Me.ctlNSEAuctionMarketWatch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MyText = "NSE Auctions"
        Me.Name = "frmNSEAuctionMarketWatch"
        Me.Text = "NSE Auctions"
        Me.Controls.SetChildIndex(Me.ctlNSEAuctionMarketWatch, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
