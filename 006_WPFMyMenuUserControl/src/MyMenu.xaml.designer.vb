Partial Public Class UserControl1
    Inherits Global.System.Windows.Controls.UserControl
    Implements Global.System.Windows.Markup.IComponentConnector
    
    Friend WithEvents mntHelpSpredHelp As Global.Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    
    Friend WithEvents rbtnlock As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtnreconnect As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtdisconnect As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtnLogOut As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtnminimize As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents rbtnExit As Global.Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    Friend WithEvents tabQuickAccess As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgQuickAccess As Global.Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabFile As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgFile As Global.Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabView As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgView As Global.Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabAts As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgAts As Global.Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabAdmin As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgAdmin As Global.Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabEmployee As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgEmployee As Global.Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    Friend WithEvents tabTools As Global.Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    Friend WithEvents rgTools As Global.Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As Global.System.Uri = New Global.System.Uri("/WPFMyMenuUserControl;component/mymenu.xaml", Global.System.UriKind.Relative)
        
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub
End Class
