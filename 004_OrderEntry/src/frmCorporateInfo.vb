' Lets the user pick an exchange, a symbol and a kind of corporate information, then builds a web
' address for that combination and opens it. On load, a config flag is read, the exchange list is
' filled, and the action list is filled. Selecting an exchange reloads the symbol choices. The
' click handler checks the inputs, works out the scrip code to put in the query string, chooses
' the address by matching the action text against the same strings added on load, and shows the
' page in the system browser or in an MDI child form.
Imports System.Diagnostics
Imports System.Configuration
Imports CommonDialog.MyMessage

Public Class frmCorporateInfo

    ''' <summary>
    ''' Set once on load from the OpenReportsInBrowser app setting; if reading it throws, it stays
    ''' False, so pages open in the in-app form.
    ''' </summary>
    Private mblnOpenReportsInBrowser As Boolean
    Private Sub frmCorporateInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim appSettingReader As New System.Configuration.AppSettingsReader
        Try
            ' AppSettingsReader throws if the key is missing or cannot be converted to Boolean,
            ' which lands in the Catch below.
            mblnOpenReportsInBrowser = CBool(appSettingReader.GetValue("OpenReportsInBrowser", GetType(Boolean)))
        Catch ex As Exception
            Trace.WriteLine("There was some error fetching OpenReportsInBrowser from config file from frmCorporateInfo_Load", ex.Message)
        End Try

        cboExchange.Items.Add(Constants.General.EX_BSE)
        ' Moving from no selection to index 0 raises SelectedIndexChanged, which fills the symbol
        ' choices for this exchange before the user touches anything.
        cboExchange.SelectedIndex = 0

        ' The click handler compares against these exact strings, so any change to an item's text
        ' here must be made there too, or that action will build no link.
        cboCorporateAction.Items.Add("Announcements")
        cboCorporateAction.Items.Add("Board Meetigs")
        cboCorporateAction.Items.Add("Shareholding Pattern")
        cboCorporateAction.Items.Add("Financial Results")
        cboCorporateAction.Items.Add("Company Address")
        cboCorporateAction.Items.Add("Technical Report")
        cboCorporateAction.SelectedIndex = 0
    End Sub


    Private Sub btnOpenLinks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenLinks.Click

        Dim lExchangeID As Integer
        Dim strLink As String = Nothing
        Dim strBseScripCd As [String] = Nothing
        Dim strNseScripCd As [String] = Nothing
        ' A result of 0 is treated as "no exchange selected" by the check below.
        lExchangeID = gobjUtilityEMS.GetExchangeId(cboExchange)

        If lExchangeID = 0 Then
            CommonDialog.MyMessage.Show("Please Select a Exchange ", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.iconStop)
            Return

        End If

        If ctlSymbols.Text.Trim.Length = 0 Then
            CommonDialog.MyMessage.Show("Please Select a Symbol", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.iconStop)
            Return
        End If

        If cboCorporateAction.Text.Trim.Length = 0 Then
            CommonDialog.MyMessage.Show("Please select a Corporate Action ", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.iconStop)
            Return
        End If

        ' For the BSE value, the link needs the exchange's token looked up from the typed symbol,
        ' while the symbol text itself is kept for the form title. For the NSE value, the symbol
        ' goes into the query string unchanged.
        If lExchangeID = Constants.General.EX_BSE_VALUE Then
            strBseScripCd = gobjUtilityScript.GetBseScripCodeForSymbol(ctlSymbols.Text).BSEToken
            strNseScripCd = ctlSymbols.Text
        ElseIf lExchangeID = Constants.General.EX_NSE_VALUE Then
            strNseScripCd = ctlSymbols.Text
        End If

        ' Each branch sets strLink only when the scrip code for the chosen exchange is non-blank.
        ' Any other combination leaves it Nothing, and the click then does nothing but refocus the
        ' form.
        If cboCorporateAction.Text = "Announcements" Then
            If lExchangeID = Constants.General.EX_BSE_VALUE Then
                If Not (strBseScripCd Is Nothing) AndAlso strBseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.bseindia.com/qresann/announcecom.asp?scrip_cd=" & strBseScripCd
                End If

            ElseIf lExchangeID = Constants.General.EX_NSE_VALUE Then
                If Not (strNseScripCd Is Nothing) AndAlso strNseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.nse-india.com/marketinfo/companyinfo/eod/announcements.jsp?symbol=" & strNseScripCd
                End If

            End If


        ElseIf cboCorporateAction.Text = "Board Meetigs" Then
            If lExchangeID = Constants.General.EX_BSE_VALUE Then
                If Not (strBseScripCd Is Nothing) AndAlso strBseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.bseindia.com/mktlive/ScripWiseCorpAction.asp?scripcd=" & strBseScripCd
                End If

            ElseIf lExchangeID = Constants.General.EX_NSE_VALUE Then
                If Not (strNseScripCd Is Nothing) AndAlso strNseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.nse-india.com/marketinfo/companyinfo/eod/boardmeeting.jsp?symbol=" & strNseScripCd
                End If

            End If

        ElseIf cboCorporateAction.Text = "Shareholding Pattern" Then
            If lExchangeID = Constants.General.EX_BSE_VALUE Then
                If Not (strBseScripCd Is Nothing) AndAlso strBseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.bseindia.com/shareholding/searchresult.asp?scripcd=" & strBseScripCd
                End If

            ElseIf lExchangeID = Constants.General.EX_NSE_VALUE Then
                If Not (strNseScripCd Is Nothing) AndAlso strNseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.nse-india.com/marketinfo/companyinfo/eod/shareholding.jsp?symbol=" & strNseScripCd
                End If

            End If
        ElseIf cboCorporateAction.Text = "Financial Results" Then
            If lExchangeID = Constants.General.EX_BSE_VALUE Then
                If Not (strBseScripCd Is Nothing) AndAlso strBseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.bseindia.com/qresann/result.asp?scrip_cd=" & strBseScripCd
                End If

            ElseIf lExchangeID = Constants.General.EX_NSE_VALUE Then
                If Not (strNseScripCd Is Nothing) AndAlso strNseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.nse-india.com/marketinfo/companyinfo/eod/resHistory.jsp?symbol=" & strNseScripCd
                End If

            End If

        ElseIf cboCorporateAction.Text = "Company Address" Then
            If lExchangeID = Constants.General.EX_BSE_VALUE Then
                If Not (strBseScripCd Is Nothing) AndAlso strBseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.bseindia.com/qresann/comp_info.asp?scrip_cd=" & strBseScripCd
                End If

            ElseIf lExchangeID = Constants.General.EX_NSE_VALUE Then
                If Not (strNseScripCd Is Nothing) AndAlso strNseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.nse-india.com/marketinfo/companyinfo/eod/address.jsp?symbol=" & strNseScripCd
                End If

            End If

        ElseIf cboCorporateAction.Text = "Technical Report" Then
            ' This action has a branch only for the BSE value, so with the NSE value it yields no
            ' link.
            If lExchangeID = Constants.General.EX_BSE_VALUE Then
                If Not (strBseScripCd Is Nothing) AndAlso strBseScripCd.Trim().Length > 0 Then
                    strLink = "http://www.bseindia.com/bseplus/StockReach/AdvanceStockReach.aspx?scripcode=" & strBseScripCd
                End If

            End If

        End If

        ' Guards against combinations that produced no address, so neither the browser nor the
        ' form is opened with an empty target.
        If Not (strLink Is Nothing) AndAlso strLink.Trim.Length() > 0 Then
            If mblnOpenReportsInBrowser Then
                ' Process.Start with an address hands it to the shell, which opens it in the
                ' default browser.
                Process.Start(strLink)
            Else

                ' The title passed to the form is the symbol text and the action, for example
                ' "ABC-Financial Results".
                Dim frmLinks As New frmUseFullLinks(strLink, strNseScripCd & "-" & cboCorporateAction.Text)
                frmLinks.MdiParent = gfrmMDIMain

                frmLinks.Show()
            End If
        End If
        ' Brings focus back to this form after the page is opened elsewhere or nothing is opened.
        Me.Focus()

    End Sub

    Private Sub cboExchange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExchange.SelectedIndexChanged

        ' Clears the old symbol first so a symbol from the previous exchange is not kept with the
        ' new list of choices.
        ctlSymbols.Text = ""
        ctlSymbols.Choices = gobjUtilityScript.GetScriptSymbols(gobjUtilityEMS.GetExchangeId(cboExchange), Constants.General.MKT_EQUITY_VALUE)

    End Sub
End Class
