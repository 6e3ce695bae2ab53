Partial Public Class frmChartsExe
    Inherits GUI.cmpForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then

                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmbChartDataType As GUI.cmpCombobox
    Friend WithEvents lblChartDataType As System.Windows.Forms.Label
    Friend WithEvents ImgList As System.Windows.Forms.ImageList
    Friend WithEvents lblWindowStyle As System.Windows.Forms.Label
    Friend WithEvents cboWinStyle As GUI.cmpCombobox
    Friend WithEvents lblFrndt As System.Windows.Forms.TextBox
    Friend WithEvents FrmDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents todt As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTodt As System.Windows.Forms.TextBox
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pnlFilter As GUI.cmpPanel
    Friend WithEvents TbFilter As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TbSave As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TbEmail As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TbPreview As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TbPrint As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TbDownload As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TbCharts As System.Windows.Forms.ToolStrip
    Friend WithEvents CboIntraData As GUI.cmpCombobox
    Friend WithEvents txtCustomIntraDiv As System.Windows.Forms.TextBox
    Private components As System.ComponentModel.IContainer


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChartsExe))
        Me.ImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmbChartDataType = New GUI.cmpCombobox(Me.components)
        Me.lblFrndt = New System.Windows.Forms.TextBox
        Me.lblChartDataType = New System.Windows.Forms.Label
        Me.FrmDt = New System.Windows.Forms.DateTimePicker
        Me.lblWindowStyle = New System.Windows.Forms.Label
        Me.cboWinStyle = New GUI.cmpCombobox(Me.components)
        Me.todt = New System.Windows.Forms.DateTimePicker
        Me.lblTodt = New System.Windows.Forms.TextBox
        Me.lblProgress = New System.Windows.Forms.Label
        Me.pnlFilter = New GUI.cmpPanel(Me.components)
        Me.TbFilter = New System.Windows.Forms.ToolStripDropDownButton
        Me.TbSave = New System.Windows.Forms.ToolStripDropDownButton
        Me.TbEmail = New System.Windows.Forms.ToolStripDropDownButton
        Me.TbPreview = New System.Windows.Forms.ToolStripDropDownButton
        Me.TbPrint = New System.Windows.Forms.ToolStripDropDownButton
        Me.TbDownload = New System.Windows.Forms.ToolStripDropDownButton
        Me.TbCharts = New System.Windows.Forms.ToolStrip
        Me.CboIntraData = New GUI.cmpCombobox(Me.components)
        Me.txtCustomIntraDiv = New System.Windows.Forms.TextBox
        Me.TbCharts.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImgList
        '
        Me.ImgList.ImageStream = CType(resources.GetObject("ImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgList.Images.SetKeyName(0, "")
        Me.ImgList.Images.SetKeyName(1, "")
        Me.ImgList.Images.SetKeyName(2, "")
        Me.ImgList.Images.SetKeyName(3, "")
        Me.ImgList.Images.SetKeyName(4, "")
        Me.ImgList.Images.SetKeyName(5, "")
        '
        'cmbChartDataType
        '
        Me.cmbChartDataType.BackColor = System.Drawing.Color.White
        Me.cmbChartDataType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChartDataType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbChartDataType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cmbChartDataType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbChartDataType.Items.AddRange(New Object() {"IntraDay", "Historical"})
        Me.cmbChartDataType.Location = New System.Drawing.Point(443, 3)
        Me.cmbChartDataType.Name = "cmbChartDataType"
        Me.cmbChartDataType.Size = New System.Drawing.Size(69, 21)
        Me.cmbChartDataType.TabIndex = 2
        '
        'lblFrndt
        '
        Me.lblFrndt.BackColor = System.Drawing.Color.Silver
        Me.lblFrndt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblFrndt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrndt.Location = New System.Drawing.Point(514, 6)
        Me.lblFrndt.Multiline = True
        Me.lblFrndt.Name = "lblFrndt"
        Me.lblFrndt.Size = New System.Drawing.Size(68, 17)
        Me.lblFrndt.TabIndex = 111
        Me.lblFrndt.Text = " From Date - "
        Me.lblFrndt.WordWrap = False
        '
        'lblChartDataType
        '
        Me.lblChartDataType.AutoSize = True
        Me.lblChartDataType.BackColor = System.Drawing.Color.Silver
        Me.lblChartDataType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChartDataType.Location = New System.Drawing.Point(370, 6)
        Me.lblChartDataType.Name = "lblChartDataType"
        Me.lblChartDataType.Size = New System.Drawing.Size(82, 13)
        Me.lblChartDataType.TabIndex = 111
        Me.lblChartDataType.Text = " Chart Data - "
        '
        'FrmDt
        '
        Me.FrmDt.CustomFormat = "dd/MM/yyyy"
        Me.FrmDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.FrmDt.Location = New System.Drawing.Point(583, 5)
        Me.FrmDt.Name = "FrmDt"
        Me.FrmDt.Size = New System.Drawing.Size(84, 20)
        Me.FrmDt.TabIndex = 5
        '
        'lblWindowStyle
        '
        Me.lblWindowStyle.AutoSize = True
        Me.lblWindowStyle.BackColor = System.Drawing.Color.Silver
        Me.lblWindowStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWindowStyle.Location = New System.Drawing.Point(149, 6)
        Me.lblWindowStyle.Name = "lblWindowStyle"
        Me.lblWindowStyle.Size = New System.Drawing.Size(128, 13)
        Me.lblWindowStyle.TabIndex = 111
        Me.lblWindowStyle.Text = " Chart Window Style -"
        '
        'cboWinStyle
        '
        Me.cboWinStyle.BackColor = System.Drawing.Color.White
        Me.cboWinStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWinStyle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboWinStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboWinStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboWinStyle.Items.AddRange(New Object() {"Tile Horizontal", "Tile Vertical", "Cascade"})
        Me.cboWinStyle.Location = New System.Drawing.Point(270, 3)
        Me.cboWinStyle.Name = "cboWinStyle"
        Me.cboWinStyle.Size = New System.Drawing.Size(99, 21)
        Me.cboWinStyle.TabIndex = 1
        '
        'todt
        '
        Me.todt.CustomFormat = "dd/MM/yyyy"
        Me.todt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.todt.Location = New System.Drawing.Point(724, 5)
        Me.todt.Name = "todt"
        Me.todt.Size = New System.Drawing.Size(84, 20)
        Me.todt.TabIndex = 6
        '
        'lblTodt
        '
        Me.lblTodt.BackColor = System.Drawing.Color.Silver
        Me.lblTodt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTodt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTodt.Location = New System.Drawing.Point(668, 6)
        Me.lblTodt.Multiline = True
        Me.lblTodt.Name = "lblTodt"
        Me.lblTodt.Size = New System.Drawing.Size(54, 17)
        Me.lblTodt.TabIndex = 111
        Me.lblTodt.Text = " To Date - "
        Me.lblTodt.WordWrap = False
        '
        'lblProgress
        '
        Me.lblProgress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.Location = New System.Drawing.Point(862, 5)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(162, 17)
        Me.lblProgress.TabIndex = 113
        Me.lblProgress.Text = "Label1"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProgress.Visible = False
        '
        'pnlFilter
        '
        Me.pnlFilter.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlFilter.Location = New System.Drawing.Point(0, 25)
        Me.pnlFilter.Name = "pnlFilter"
        Me.pnlFilter.Size = New System.Drawing.Size(1028, 31)
        Me.pnlFilter.SkipBackColorOverride = False
        Me.pnlFilter.SkipForeColorOverride = False
        Me.pnlFilter.TabIndex = 7
        Me.pnlFilter.Visible = False
        '
        'TbFilter
        '
        Me.TbFilter.ImageIndex = 0
        Me.TbFilter.Name = "TbFilter"
        Me.TbFilter.Size = New System.Drawing.Size(29, 22)
        Me.TbFilter.Tag = "1"
        Me.TbFilter.ToolTipText = "Select Parameters(Ctrl + F)"
        '
        'TbSave
        '
        Me.TbSave.ImageIndex = 3
        Me.TbSave.Name = "TbSave"
        Me.TbSave.Size = New System.Drawing.Size(29, 22)
        Me.TbSave.Tag = "2"
        Me.TbSave.ToolTipText = "Save Chart(Ctrl + S)"
        '
        'TbEmail
        '
        Me.TbEmail.ImageIndex = 4
        Me.TbEmail.Name = "TbEmail"
        Me.TbEmail.Size = New System.Drawing.Size(29, 22)
        Me.TbEmail.Tag = "3"
        Me.TbEmail.ToolTipText = "Email Chart(Ctrl + E)"
        Me.TbEmail.Visible = False
        '
        'TbPreview
        '
        Me.TbPreview.ImageIndex = 1
        Me.TbPreview.Name = "TbPreview"
        Me.TbPreview.Size = New System.Drawing.Size(29, 22)
        Me.TbPreview.Tag = "4"
        Me.TbPreview.ToolTipText = "Print PreView"
        '
        'TbPrint
        '
        Me.TbPrint.ImageIndex = 2
        Me.TbPrint.Name = "TbPrint"
        Me.TbPrint.Size = New System.Drawing.Size(29, 22)
        Me.TbPrint.Tag = "5"
        Me.TbPrint.ToolTipText = "Print Chart(Ctrl + P)"
        '
        'TbDownload
        '
        Me.TbDownload.ImageIndex = 5
        Me.TbDownload.Name = "TbDownload"
        Me.TbDownload.Size = New System.Drawing.Size(29, 22)
        Me.TbDownload.Tag = "6"
        Me.TbDownload.ToolTipText = "Download Data(Ctrl + D)"
        Me.TbDownload.Visible = False
        '
        'TbCharts
        '
        Me.TbCharts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbCharts.ImageList = Me.ImgList
        Me.TbCharts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbFilter, Me.TbSave, Me.TbEmail, Me.TbPreview, Me.TbPrint, Me.TbDownload})
        Me.TbCharts.Location = New System.Drawing.Point(0, 0)
        Me.TbCharts.Name = "TbCharts"
        Me.TbCharts.Size = New System.Drawing.Size(1028, 25)
        Me.TbCharts.TabIndex = 0
        '
        'CboIntraData
        '
        Me.CboIntraData.BackColor = System.Drawing.Color.White
        Me.CboIntraData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboIntraData.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CboIntraData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CboIntraData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CboIntraData.Items.AddRange(New Object() {"1Min", "5Min", "15Min", "30Min", "1HR", "Custom(Min)", "Tick By Tick"})
        Me.CboIntraData.Location = New System.Drawing.Point(511, 3)
        Me.CboIntraData.Name = "CboIntraData"
        Me.CboIntraData.Size = New System.Drawing.Size(85, 21)
        Me.CboIntraData.TabIndex = 3
        '
        'txtCustomIntraDiv
        '
        Me.txtCustomIntraDiv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCustomIntraDiv.Location = New System.Drawing.Point(600, 5)
        Me.txtCustomIntraDiv.Name = "txtCustomIntraDiv"
        Me.txtCustomIntraDiv.Size = New System.Drawing.Size(23, 20)
        Me.txtCustomIntraDiv.TabIndex = 4
        Me.txtCustomIntraDiv.Visible = False
        '
        'frmChartsExe
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1028, 725)
        Me.Controls.Add(Me.CboIntraData)
        Me.Controls.Add(Me.cboWinStyle)
        Me.Controls.Add(Me.cmbChartDataType)
        Me.Controls.Add(Me.pnlFilter)
        Me.Controls.Add(Me.txtCustomIntraDiv)
        Me.Controls.Add(Me.lblTodt)
        Me.Controls.Add(Me.lblWindowStyle)
        Me.Controls.Add(Me.lblChartDataType)
        Me.Controls.Add(Me.lblFrndt)
        Me.Controls.Add(Me.TbCharts)
        Me.Controls.Add(Me.FrmDt)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.todt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.IS_OpenInTab = False
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MyText = "Chart"
        Me.Name = "frmChartsExe"
        Me.Text = "Chart"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.todt, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.FrmDt, 0)
        Me.Controls.SetChildIndex(Me.TbCharts, 0)
        Me.Controls.SetChildIndex(Me.lblFrndt, 0)
        Me.Controls.SetChildIndex(Me.lblChartDataType, 0)
        Me.Controls.SetChildIndex(Me.lblWindowStyle, 0)
        Me.Controls.SetChildIndex(Me.lblTodt, 0)
        Me.Controls.SetChildIndex(Me.txtCustomIntraDiv, 0)
        Me.Controls.SetChildIndex(Me.pnlFilter, 0)
        Me.Controls.SetChildIndex(Me.cmbChartDataType, 0)
        Me.Controls.SetChildIndex(Me.cboWinStyle, 0)
        Me.Controls.SetChildIndex(Me.CboIntraData, 0)
        Me.TbCharts.ResumeLayout(False)
        Me.TbCharts.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
