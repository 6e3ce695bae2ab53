<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListMarkToMarket
    Inherits GUI.cmpUserControl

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
    Friend WithEvents ctlInheritedList As InheritedList.InheritedList
    Friend WithEvents pnlSearch As GUI.cmpPanel
    Friend WithEvents btnExit As GUI.cmpButton
    Friend WithEvents btnEdit As GUI.cmpButton
    Friend WithEvents btnAdd As GUI.cmpButton
    Friend WithEvents btnRefresh As GUI.cmpButton
    Friend WithEvents ctlSearch As SearchControl.SearchControl
    Friend WithEvents pnlMarkToMarket As GUI.cmpPanel
    Friend WithEvents ctlMarkToMarket As UserConfiguration.MarkToMarket
    Friend WithEvents btnDelete As GUI.cmpButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ListMarkToMarket))
        Me.ctlInheritedList = New InheritedList.InheritedList()
        Me.pnlSearch = New GUI.cmpPanel(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDelete = New GUI.cmpButton(Me.components)
        Me.btnExit = New GUI.cmpButton(Me.components)
        Me.btnEdit = New GUI.cmpButton(Me.components)
        Me.btnAdd = New GUI.cmpButton(Me.components)
        Me.btnRefresh = New GUI.cmpButton(Me.components)
        Me.ctlSearch = New SearchControl.SearchControl()
        Me.pnlMarkToMarket = New GUI.cmpPanel(Me.components)
        Me.ctlMarkToMarket = New UserConfiguration.MarkToMarket()
        Me.pnlSearch.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlMarkToMarket.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlInheritedList
        '
        Me.ctlInheritedList.AllowColumnReorder = True
        Me.ctlInheritedList.AllowTextFileSaveOption = False
        Me.ctlInheritedList.AutoAdjustSize = False
        Me.ctlInheritedList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ctlInheritedList.DisableRightClick = False
        Me.ctlInheritedList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlInheritedList.FetchNSaveToLDB = False
        Me.ctlInheritedList.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ctlInheritedList.ForeColor = System.Drawing.Color.White
        Me.ctlInheritedList.FullRowSelect = True
        Me.ctlInheritedList.GridLines = True
        Me.ctlInheritedList.HideSelection = False
        Me.ctlInheritedList.Location = New System.Drawing.Point(240, 216)
        Me.ctlInheritedList.Name = "ctlInheritedList"
        Me.ctlInheritedList.SaveCheckBoxColumn = False
        Me.ctlInheritedList.ScreenId = Nothing
        Me.ctlInheritedList.ShowGetColumnsWidth = False
        Me.ctlInheritedList.ShowSaveSettings = True
        Me.ctlInheritedList.ShowSaveToTextFile = True
        Me.ctlInheritedList.ShowSelectColumns = True
        Me.ctlInheritedList.Size = New System.Drawing.Size(699, 168)
        Me.ctlInheritedList.TabIndex = 5
        Me.ctlInheritedList.TotalIncluded = False
        Me.ctlInheritedList.View = System.Windows.Forms.View.Details
        '
        'pnlSearch
        '
        Me.pnlSearch.BackColor = System.Drawing.SystemColors.Window
        Me.pnlSearch.Controls.Add(Me.Panel1)
        Me.pnlSearch.Controls.Add(Me.ctlSearch)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(240, 384)
        Me.pnlSearch.SkipBackColorOverride = False
        Me.pnlSearch.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnDelete)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.btnEdit)
        Me.Panel1.Controls.Add(Me.btnAdd)
        Me.Panel1.Controls.Add(Me.btnRefresh)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 176)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 56)
        Me.Panel1.TabIndex = 10
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.Window
        Me.btnDelete.BackgroundImage = CType(resources.GetObject("btnDelete.BackgroundImage"), System.Drawing.Image)
        Me.btnDelete.ChangeBackGroundImageAtRunTime = False
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnDelete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDelete.Location = New System.Drawing.Point(51, 30)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(65, 20)
        Me.btnDelete.TabIndex = 9
        Me.btnDelete.Text = "&Delete"
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.SystemColors.Window
        Me.btnExit.BackgroundImage = CType(resources.GetObject("btnExit.BackgroundImage"), System.Drawing.Image)
        Me.btnExit.ChangeBackGroundImageAtRunTime = False
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnExit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExit.Location = New System.Drawing.Point(124, 30)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(65, 20)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "&Close"
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.SystemColors.Window
        Me.btnEdit.BackgroundImage = CType(resources.GetObject("btnEdit.BackgroundImage"), System.Drawing.Image)
        Me.btnEdit.ChangeBackGroundImageAtRunTime = False
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnEdit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnEdit.Location = New System.Drawing.Point(161, 6)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(65, 20)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "&Edit"
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.SystemColors.Window
        Me.btnAdd.BackgroundImage = CType(resources.GetObject("btnAdd.BackgroundImage"), System.Drawing.Image)
        Me.btnAdd.ChangeBackGroundImageAtRunTime = False
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnAdd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAdd.Location = New System.Drawing.Point(88, 6)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(65, 20)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add"
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.SystemColors.Window
        Me.btnRefresh.BackgroundImage = CType(resources.GetObject("btnRefresh.BackgroundImage"), System.Drawing.Image)
        Me.btnRefresh.ChangeBackGroundImageAtRunTime = False
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnRefresh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRefresh.Location = New System.Drawing.Point(15, 6)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(65, 20)
        Me.btnRefresh.TabIndex = 0
        Me.btnRefresh.Text = "&Refresh"
        '
        'ctlSearch
        '
        Me.ctlSearch.Account = ""
        Me.ctlSearch.Aggregate = False
        Me.ctlSearch.BackColor = System.Drawing.SystemColors.Window
        Me.ctlSearch.DisableBuyIntra = True
        Me.ctlSearch.DisableFields = True
        Me.ctlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.ctlSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ctlSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlSearch.Group = True
        Me.ctlSearch.Individual = False
        Me.ctlSearch.Location = New System.Drawing.Point(0, 0)
        Me.ctlSearch.LoginDetails = Nothing
        Me.ctlSearch.Name = "ctlSearch"
        Me.ctlSearch.SelectedAccount = ""
        Me.ctlSearch.SelectedBuySell = "0"
        Me.ctlSearch.SelectedExchangeId = "0"
        Me.ctlSearch.SelectedId = ""
        Me.ctlSearch.SelectedInstrumentName = ""
        Me.ctlSearch.SelectedOptionType = ""
        Me.ctlSearch.SelectedSegmentId = ""
        Me.ctlSearch.SelectedSeries = ""
        Me.ctlSearch.SelectedSymbol = ""
        Me.ctlSearch.ShowAccount = True
        Me.ctlSearch.ShowAggregate = False
        Me.ctlSearch.ShowBackOfficeNProfile = True
        Me.ctlSearch.ShowBuySell = True
        Me.ctlSearch.ShowExchange = True
        Me.ctlSearch.ShowId = False
        Me.ctlSearch.ShowInstrumentType = False
        Me.ctlSearch.ShowIntraDay = True
        Me.ctlSearch.ShowIntraDayBuySell = False
        Me.ctlSearch.ShowOptionType = False
        Me.ctlSearch.ShowProfile = False
        Me.ctlSearch.ShowSegment = False
        Me.ctlSearch.ShowSeries = False
        Me.ctlSearch.ShowSymbol = True
        Me.ctlSearch.ShowUserTypeSelection = False
        Me.ctlSearch.Size = New System.Drawing.Size(240, 176)
        Me.ctlSearch.SkipOverride = False
        Me.ctlSearch.TabIndex = 8
        '
        'pnlMarkToMarket
        '
        Me.pnlMarkToMarket.BackColor = System.Drawing.SystemColors.Window
        Me.pnlMarkToMarket.Controls.Add(Me.ctlMarkToMarket)
        Me.pnlMarkToMarket.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMarkToMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlMarkToMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlMarkToMarket.Location = New System.Drawing.Point(240, 0)
        Me.pnlMarkToMarket.Name = "pnlMarkToMarket"
        Me.pnlMarkToMarket.Size = New System.Drawing.Size(699, 216)
        Me.pnlMarkToMarket.SkipBackColorOverride = False
        Me.pnlMarkToMarket.TabIndex = 8
        '
        'ctlMarkToMarket
        '
        Me.ctlMarkToMarket.AutoScroll = True
        Me.ctlMarkToMarket.BackColor = System.Drawing.SystemColors.Window
        Me.ctlMarkToMarket.CallingForm = Nothing
        Me.ctlMarkToMarket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ctlMarkToMarket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlMarkToMarket.IsMdiChild = False
        Me.ctlMarkToMarket.ListMarkToMarket = Nothing
        Me.ctlMarkToMarket.Location = New System.Drawing.Point(0, 0)
        Me.ctlMarkToMarket.MTMID = -1
        Me.ctlMarkToMarket.Name = "ctlMarkToMarket"
        Me.ctlMarkToMarket.ProfileId = Nothing
        Me.ctlMarkToMarket.ProfileName = Nothing
        Me.ctlMarkToMarket.ProfileVisible = False
        Me.ctlMarkToMarket.Size = New System.Drawing.Size(691, 216)
        Me.ctlMarkToMarket.SkipOverride = False
        Me.ctlMarkToMarket.TabIndex = 0
        Me.ctlMarkToMarket.UseAcceptButton = True
        Me.ctlMarkToMarket.UseCancelButton = True
        '
        'ListMarkToMarket
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.ctlInheritedList)
        Me.Controls.Add(Me.pnlMarkToMarket)
        Me.Controls.Add(Me.pnlSearch)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "ListMarkToMarket"
        Me.Size = New System.Drawing.Size(939, 384)
        Me.pnlSearch.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlMarkToMarket.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
