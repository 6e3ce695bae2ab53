''' <summary>The program's title and its web addresses (this machine only).</summary>
Public NotInheritable Class Constants

    Public Const MY_TITLE As String = "Trading Terminal"
    Public Const SEBI_REG_NO As String = ""

    ''' <summary>
    ''' Base address of the web site, pointing at this machine.
    ''' </summary>
    Public Const WEB_SITE As String = "http://127.0.0.1/"

    ''' <summary>
    ''' The link ends in "?" so the client code parameter follows it directly; the financial year
    ''' parameter carries its own "&amp;" separator.
    ''' </summary>
    Public Const WEB_SINGLE_SIGN_ON_LINK As String = "http://127.0.0.1/SingleSignOn?"
    Public Const WEB_SINGLE_SIGN_ON_CLIENTCODE As String = "ClientCode"
    Public Const WEB_SINGLE_SIGN_ON_FINANCIAL_YEAR As String = "&FinancialYear"
    Public Const WEB_SINGLE_SIGN_ON_PARAM As String = ""

End Class
