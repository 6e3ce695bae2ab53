Partial Public Class UserControl1
    Inherits Global.System.Windows.Controls.UserControl
    
    Friend WithEvents mntHelpSpredHelp As Global.System.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    
    Friend WithEvents rbtnlock As Global.System.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtnreconnect As Global.System.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtdisconnect As Global.System.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtnLogOut As Global.System.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtnminimize As Global.System.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtnExit As Global.System.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents tabQuickAccess As Global.System.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgQuickAccess As Global.System.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabFile As Global.System.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgFile As Global.System.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabView As Global.System.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgView As Global.System.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabAts As Global.System.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgAts As Global.System.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabAdmin As Global.System.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgAdmin As Global.System.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabEmployee As Global.System.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgEmployee As Global.System.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabTools As Global.System.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgTools As Global.System.Windows.Controls.Ribbon.RibbonGroup
    
End Class
