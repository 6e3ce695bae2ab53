Partial Class frmIndices
    Inherits GUI.cmpForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ctlIndices As MultiLegMW.MultiLegMW
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ctlIndices = New MultiLegMW.MultiLegMW()
        Me.SuspendLayout()
        '
        'ctlIndices
        '
        Me.ctlIndices.AllowDrop = True
        Me.ctlIndices.ColumnHeaderImage = True
        Me.ctlIndices.ColumnHeaderSpacing = 20
        Me.ctlIndices.DisallowEventsOnControl = False
        Me.ctlIndices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlIndices.FillStyle = Constant.GridConstants.FillStyleBorder.WithoutFixedCell
        Me.ctlIndices.ForceScrollBarCheck = True
        Me.ctlIndices.GridFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ctlIndices.Location = New System.Drawing.Point(0, 0)
        Me.ctlIndices.MW_Columns_Array = Nothing
        Me.ctlIndices.MW_Rows_Array = Nothing
        Me.ctlIndices.MWData_2D_Array = Nothing
        Me.ctlIndices.Name = "ctlIndices"
        Me.ctlIndices.SearchColumn = Nothing
        Me.ctlIndices.UsedForIndices = True
        Me.ctlIndices.Size = New System.Drawing.Size(794, 104)
        Me.ctlIndices.StopAllChangeEffect = False
        Me.ctlIndices.StopBackGroundBorderFill = False
        Me.ctlIndices.StopBackGroundFill = True
        Me.ctlIndices.StopForeGroundBorederFill = False
        Me.ctlIndices.StopForeGroundFill = False
        Me.ctlIndices.StopForeGroundFontFill = False
        Me.ctlIndices.TabIndex = 0
        '
        'frmIndices
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(794, 127)
        Me.Controls.Add(Me.ctlIndices)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MyText = "Indices"
        Me.Name = "frmIndices"
        Me.Text = "Indices"
        Me.Controls.SetChildIndex(Me.ctlIndices, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
