''' <summary>
''' A market watch window as the program handles it (frmMultiLegMW): its grid control and helper,
''' its id and type, whether it is loaded, fixed or temporary, closing it and opening it in Excel.
''' The price look-ups of a market watch are GUI.IBaseForm.
''' </summary>
Public Interface IBaseForm
    Property Control() As System.Windows.Forms.Control
    ReadOnly Property MarketWatchHelper() As MultiLegMW.MarketWatchHelper
    ReadOnly Property Loaded() As Boolean
    Property ISFixedMW() As Boolean
    Property MarketWatchId() As Long
    Property MarketWatchType() As Long
    Property IsTemporaryMarketWatch() As Boolean
    Sub CloseMW()
    Sub OpenMWInExcel()
End Interface
