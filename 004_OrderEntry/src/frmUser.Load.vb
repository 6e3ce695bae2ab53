Partial Public Class frmUser

    ''' <summary>
    ''' Hands the administration controls of the tabs (005) what they take from their host: this
    ''' form as their parent (message titles, Close) and, for the configuration details, which never
    ''' fetch them themselves, the server connection and the business layer.
    ''' </summary>
    Private Sub frmUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ctlListContractMargin.GetParentForm = Me
        ctlListMarkToMarket.GetParentForm = Me
        ctlListTradingRights.GetParentForm = Me
        ctlListRightLimits.GetParentForm = Me
        ctlUserConfigurationDetails.GetParentForm = Me
        ctlUserConfigurationDetails.GetDataFromServer = gobjGetDataForStocks
        ctlUserConfigurationDetails.BusinessLayer = gobjBusinessLogic
    End Sub

End Class
