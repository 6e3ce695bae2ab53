''' <summary>
''' The rest of frmUser (User Details) that no designer piece holds: the fields of the controls its
''' InitializeComponent parts create, the component container, New and Dispose. ROW_COUNT is the
''' tab index left free between 16 and 18 in the user tab and the flags group.
''' </summary>
Partial Public Class frmUser
    Inherits GUI.cmpForm

    Private Const ROW_COUNT As Integer = 17

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlUserSearch As GUI.cmpPanel
    Friend WithEvents lstUsers As System.Windows.Forms.ListView
    Friend WithEvents splUserSearch As System.Windows.Forms.Splitter
    Friend WithEvents pnlFind As GUI.cmpPanel
    Friend WithEvents txtOwnerLoginId As GUI.cmpTextbox
    Friend WithEvents lblownerId As GUI.cmpLabel
    Friend WithEvents lblLogin As GUI.cmpLabel
    Friend WithEvents lblName As GUI.cmpLabel
    Friend WithEvents lblStatus As GUI.cmpLabel
    Friend WithEvents lblAccessControl As GUI.cmpLabel
    Friend WithEvents cboAccessMode As GUI.cmpCombobox
    Friend WithEvents cboUserStatus As GUI.cmpCombobox
    Friend WithEvents txtLoginId As GUI.cmpTextbox
    Friend WithEvents txtFirstName As GUI.cmpTextbox
    Friend WithEvents btnGetSelectedUser As GUI.cmpButton
    Friend WithEvents btnFind As GUI.cmpButton
    Friend WithEvents tabUserDetails As GUI.cmpTabControl
    Friend WithEvents tapUser As GUI.cmpTabPage
    Friend WithEvents txtTrdCode As GUI.cmpTextbox
    Friend WithEvents txtUSFIELD3 As GUI.cmpTextbox
    Friend WithEvents lblUSFIELD4 As GUI.cmpLabel
    Friend WithEvents btnSetDefaultMW As GUI.cmpButton
    Friend WithEvents btnClose As GUI.cmpButton
    Friend WithEvents txtUSOWNERLOGINID As GUI.cmpTextbox
    Friend WithEvents lblOwnerLoginId As GUI.cmpLabel
    Friend WithEvents btnSearchUser As GUI.cmpButton
    Friend WithEvents btnCancel As GUI.cmpButton
    Friend WithEvents grpUSFlags As GUI.cmpGroupBox
    Friend WithEvents chkAllowBTST As GUI.cmpCheckbox
    Friend WithEvents chkCheckGroupMargin As GUI.cmpCheckbox
    Friend WithEvents chkInstitutionClient As GUI.cmpCheckbox
    Friend WithEvents chkDontCheckDepositForUser As GUI.cmpCheckbox
    Friend WithEvents chkAllowTradeModify As GUI.cmpCheckbox
    Friend WithEvents chkUseSpanExposure As GUI.cmpCheckbox
    Friend WithEvents chkUseSpanMargin As GUI.cmpCheckbox
    Friend WithEvents chkBlockTradingOnMTMCutOff As GUI.cmpCheckbox
    Friend WithEvents chkEnforceTradingRights As GUI.cmpCheckbox
    Friend WithEvents chkAllowFetchFromServer As GUI.cmpCheckbox
    Friend WithEvents chkEnableLDB As GUI.cmpCheckbox
    Friend WithEvents chkSendAllData As GUI.cmpCheckbox
    Friend WithEvents chkExpireMobilePassword As GUI.cmpCheckbox
    Friend WithEvents chkExpireTransactionPassword As GUI.cmpCheckbox
    Friend WithEvents chkExpirePassword As GUI.cmpCheckbox
    Friend WithEvents chkLoginWeb As GUI.cmpCheckbox
    Friend WithEvents chkMobileCredit As GUI.cmpCheckbox
    Friend WithEvents chkAllowCredit As GUI.cmpCheckbox
    Friend WithEvents chkChangeTransactionalPassword As GUI.cmpCheckbox
    Friend WithEvents chkSpeculativeUser As GUI.cmpCheckbox
    Friend WithEvents chkChangePassword As GUI.cmpCheckbox
    Friend WithEvents chkExceedLimits As GUI.cmpCheckbox
    Friend WithEvents chkLoginMobile As GUI.cmpCheckbox
    Friend WithEvents chkOrderApproval As GUI.cmpCheckbox
    Friend WithEvents chkLoginThickClient As GUI.cmpCheckbox
    Friend WithEvents chkSeperateDepost As GUI.cmpCheckbox
    Friend WithEvents chkProClient As GUI.cmpCheckbox
    Friend WithEvents chkInstitutional As GUI.cmpCheckbox
    Friend WithEvents chkUseVarMargin As GUI.cmpCheckbox
    Friend WithEvents chkUseUserMargin As GUI.cmpCheckbox
    Friend WithEvents chkUseHighestMargin As GUI.cmpCheckbox
    Friend WithEvents chkAutoSquareOff As GUI.cmpCheckbox
    Friend WithEvents cboUSType As GUI.cmpCombobox
    Friend WithEvents cboUSStatus As GUI.cmpCombobox
    Friend WithEvents btnEditUser As GUI.cmpButton
    Friend WithEvents btnSaveUser As GUI.cmpButton
    Friend WithEvents btnAddUser As GUI.cmpButton
    Friend WithEvents dtpUSFIELD2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpUSLastUpdatedAt As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpUSCreatedAt As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtUSROWSTATE As GUI.cmpTextbox
    Friend WithEvents txtUSFIELD4 As GUI.cmpTextbox
    Friend WithEvents txtUSFIELD1 As GUI.cmpTextbox
    Friend WithEvents txtUSLastUpdatedBy As GUI.cmpTextbox
    Friend WithEvents txtUSCreatedBy As GUI.cmpTextbox
    Friend WithEvents txtUSBackOfficeId As GUI.cmpTextbox
    Friend WithEvents txtUSEmail As GUI.cmpTextbox
    Friend WithEvents txtUSMobileNumber As GUI.cmpTextbox
    Friend WithEvents txtUSLastName As GUI.cmpTextbox
    Friend WithEvents txtUSMiddleName As GUI.cmpTextbox
    Friend WithEvents txtUSFirstName As GUI.cmpTextbox
    Friend WithEvents txtUSSalutation As GUI.cmpTextbox
    Friend WithEvents txtUSTransactionPassword As GUI.cmpTextbox
    Friend WithEvents txtUSMobilePassword As GUI.cmpTextbox
    Friend WithEvents txtUSPassword As GUI.cmpTextbox
    Friend WithEvents txtUSLOGINID As GUI.cmpTextbox
    Friend WithEvents txtUSOWNERID As GUI.cmpTextbox
    Friend WithEvents txtUSBrokerId As GUI.cmpTextbox
    Friend WithEvents txtUSID As GUI.cmpTextbox
    Friend WithEvents lblUSROWSTATE As GUI.cmpLabel
    Friend WithEvents lblUSFIELD3 As GUI.cmpLabel
    Friend WithEvents lblUSFIELD2 As GUI.cmpLabel
    Friend WithEvents lblUSFIELD1 As GUI.cmpLabel
    Friend WithEvents lblUSLastUpdatedAt As GUI.cmpLabel
    Friend WithEvents lblUSLastUpdatedBy As GUI.cmpLabel
    Friend WithEvents lblUSCreatedAt As GUI.cmpLabel
    Friend WithEvents lblUSCreatedBy As GUI.cmpLabel
    Friend WithEvents lblUSBackOfficeId As GUI.cmpLabel
    Friend WithEvents lblUSEmail As GUI.cmpLabel
    Friend WithEvents lblUSMobileNumber As GUI.cmpLabel
    Friend WithEvents lblUSLastName As GUI.cmpLabel
    Friend WithEvents lblLoginId As GUI.cmpLabel
    Friend WithEvents lblUSSalutation As GUI.cmpLabel
    Friend WithEvents lblUSTransactionPassword As GUI.cmpLabel
    Friend WithEvents lblUSMobilePassword As GUI.cmpLabel
    Friend WithEvents lblUSPassword As GUI.cmpLabel
    Friend WithEvents lblUSType As GUI.cmpLabel
    Friend WithEvents lblUSStatus As GUI.cmpLabel
    Friend WithEvents lblUSLOGINID As GUI.cmpLabel
    Friend WithEvents lblUSOWNERID As GUI.cmpLabel
    Friend WithEvents lblUSBrokerId As GUI.cmpLabel
    Friend WithEvents lblUSID As GUI.cmpLabel
    Friend WithEvents lblUSMiddleName As GUI.cmpLabel
    Friend WithEvents lblMandatory1 As GUI.cmpLabel
    Friend WithEvents tapContractMargin As GUI.cmpTabPage
    Friend WithEvents ctlListContractMargin As UserConfiguration.ListContractMargin
    Friend WithEvents tapMarkToMarket As GUI.cmpTabPage
    Friend WithEvents ctlListMarkToMarket As UserConfiguration.ListMarkToMarket
    Friend WithEvents tapTradingRights As GUI.cmpTabPage
    Friend WithEvents ctlListTradingRights As UserConfiguration.ListTradingRights
    Friend WithEvents tapAddress As GUI.cmpTabPage
    Friend WithEvents lblMandatory3 As GUI.cmpLabel
    Friend WithEvents btnCloseAddress1 As GUI.cmpButton
    Friend WithEvents btnCancelUserAddress As GUI.cmpButton
    Friend WithEvents txtADROWSTATE As GUI.cmpTextbox
    Friend WithEvents cboADEntityType As GUI.cmpCombobox
    Friend WithEvents cboADType As GUI.cmpCombobox
    Friend WithEvents btnSaveAddress As GUI.cmpButton
    Friend WithEvents btnEditAddress As GUI.cmpButton
    Friend WithEvents btnAddAddress As GUI.cmpButton
    Friend WithEvents txtADFIELD4 As GUI.cmpTextbox
    Friend WithEvents txtADCreatedBy As GUI.cmpTextbox
    Friend WithEvents txtADCreatedAt As GUI.cmpTextbox
    Friend WithEvents txtADFIELD1 As GUI.cmpTextbox
    Friend WithEvents txtADLastUpdatedAt As GUI.cmpTextbox
    Friend WithEvents txtADID As GUI.cmpTextbox
    Friend WithEvents txtADFIELD3 As GUI.cmpTextbox
    Friend WithEvents txtADFIELD2 As GUI.cmpTextbox
    Friend WithEvents txtADLastUpdateBy As GUI.cmpTextbox
    Friend WithEvents txtADEmail As GUI.cmpTextbox
    Friend WithEvents txtADFaxNumber As GUI.cmpTextbox
    Friend WithEvents txtADPinCode As GUI.cmpTextbox
    Friend WithEvents txtADState As GUI.cmpTextbox
    Friend WithEvents txtADLine3 As GUI.cmpTextbox
    Friend WithEvents txtADLine1 As GUI.cmpTextbox
    Friend WithEvents txtADEntityId As GUI.cmpTextbox
    Friend WithEvents txtADPhoneNumber As GUI.cmpTextbox
    Friend WithEvents txtADCountry As GUI.cmpTextbox
    Friend WithEvents txtADCity As GUI.cmpTextbox
    Friend WithEvents txtADLine2 As GUI.cmpTextbox
    Friend WithEvents lblADEmail As GUI.cmpLabel
    Friend WithEvents lblADFaxNumber As GUI.cmpLabel
    Friend WithEvents lblADPinCode As GUI.cmpLabel
    Friend WithEvents lblADState As GUI.cmpLabel
    Friend WithEvents lblADLine3 As GUI.cmpLabel
    Friend WithEvents lblADLine1 As GUI.cmpLabel
    Friend WithEvents lblADEntityId As GUI.cmpLabel
    Friend WithEvents lblADPhoneNumber As GUI.cmpLabel
    Friend WithEvents lblADCountry As GUI.cmpLabel
    Friend WithEvents lblADCity As GUI.cmpLabel
    Friend WithEvents lblADLine2 As GUI.cmpLabel
    Friend WithEvents lblADEntityType As GUI.cmpLabel
    Friend WithEvents lblADType As GUI.cmpLabel
    Friend WithEvents tapRightsLimits As GUI.cmpTabPage
    Friend WithEvents ctlListRightLimits As UserConfiguration.ListRightLimits
    Friend WithEvents tapUserProfiles As GUI.cmpTabPage
    Friend WithEvents btnCancelUserProfiles As GUI.cmpButton
    Friend WithEvents btnEditUserProfiles As GUI.cmpButton
    Friend WithEvents btnSaveUserProfiles As GUI.cmpButton
    Friend WithEvents tapUserConfiguration As GUI.cmpTabPage
    Friend WithEvents ctlUserConfigurationDetails As UserConfiguration.UserConfigurationDetails
    Friend WithEvents tapAddress1 As GUI.cmpTabPage
    Friend WithEvents lblMandatory2 As GUI.cmpLabel
    Friend WithEvents btnCloseAddress As GUI.cmpButton
    Friend WithEvents lblADEntityId1 As GUI.cmpLabel
    Friend WithEvents btnCancelUserAddress1 As GUI.cmpButton
    Friend WithEvents txtADROWSTATE1 As GUI.cmpTextbox
    Friend WithEvents cboADEntityType1 As GUI.cmpCombobox
    Friend WithEvents cboADType1 As GUI.cmpCombobox
    Friend WithEvents btnSaveAddress1 As GUI.cmpButton
    Friend WithEvents btnEditUserAddress1 As GUI.cmpButton
    Friend WithEvents btnAddUserAddress1 As GUI.cmpButton
    Friend WithEvents txtADFIELD41 As GUI.cmpTextbox
    Friend WithEvents txtADCreatedBy1 As GUI.cmpTextbox
    Friend WithEvents txtADCreatedAt1 As GUI.cmpTextbox
    Friend WithEvents txtADFIELD11 As GUI.cmpTextbox
    Friend WithEvents txtADLastUpdatedAt1 As GUI.cmpTextbox
    Friend WithEvents txtADID1 As GUI.cmpTextbox
    Friend WithEvents txtADFIELD31 As GUI.cmpTextbox
    Friend WithEvents txtADFIELD21 As GUI.cmpTextbox
    Friend WithEvents txtADLastUpdateBy1 As GUI.cmpTextbox
    Friend WithEvents txtADEmail1 As GUI.cmpTextbox
    Friend WithEvents txtADFaxNumber1 As GUI.cmpTextbox
    Friend WithEvents txtADPinCode1 As GUI.cmpTextbox
    Friend WithEvents txtADState1 As GUI.cmpTextbox
    Friend WithEvents txtADLine31 As GUI.cmpTextbox
    Friend WithEvents txtADLine11 As GUI.cmpTextbox
    Friend WithEvents txtADEntityId1 As GUI.cmpTextbox
    Friend WithEvents txtADPhoneNumber1 As GUI.cmpTextbox
    Friend WithEvents txtADCountry1 As GUI.cmpTextbox
    Friend WithEvents txtADCity1 As GUI.cmpTextbox
    Friend WithEvents txtADLine21 As GUI.cmpTextbox
    Friend WithEvents Label1 As GUI.cmpLabel
    Friend WithEvents Label2 As GUI.cmpLabel
    Friend WithEvents Label3 As GUI.cmpLabel
    Friend WithEvents Label4 As GUI.cmpLabel
    Friend WithEvents Label5 As GUI.cmpLabel
    Friend WithEvents Label6 As GUI.cmpLabel
    Friend WithEvents Label7 As GUI.cmpLabel
    Friend WithEvents Label8 As GUI.cmpLabel
    Friend WithEvents Label9 As GUI.cmpLabel
    Friend WithEvents Label10 As GUI.cmpLabel
    Friend WithEvents Label11 As GUI.cmpLabel
    Friend WithEvents Label12 As GUI.cmpLabel
    Friend WithEvents pnlAllControls As GUI.cmpPanel

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
