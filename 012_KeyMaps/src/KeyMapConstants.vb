''' <summary>
''' The names a key-mapped form is asked for its values by. The first group are mapped names,
''' looked up per form in GUI.cmpForm.FormColumnHash; the forms compare them upper-cased, so they
''' are upper case. The last group are list column names used as they are.
''' </summary>
Public NotInheritable Class KeyMapConstants
    Public Const KEY As String = "KEY"
    Public Const TOKEN As String = "TOKEN"
    Public Const EXCHANGE As String = "EXCHANGE"
    Public Const MARKET As String = "MARKET"
    Public Const SEGMENT As String = "SEGMENT"
    Public Const USERID As String = "USERID"
    Public Const TOTALQTY As String = "TOTALQTY"
    Public Const TOTALPENDINGQTY As String = "TOTALPENDINGQTY"
    Public Const TOTALVALUE As String = "TOTALVALUE"
    Public Const BQTY As String = "BQTY"
    Public Const BVAL As String = "BVAL"
    Public Const SQTY As String = "SQTY"
    Public Const SVAL As String = "SVAL"
    Public Const BFQTY As String = "BFQTY"
    Public Const BFVAL As String = "BFVAL"
    Public Const BFAVPR As String = "BFAVPR"
    Public Const CFQTY As String = "CFQTY"
    Public Const CFVAL As String = "CFVAL"
    Public Const CFAVPR As String = "CFAVPR"
    Public Const CMP As String = "CMP"
    Public Const PROFITLOSS As String = "PROFITLOSS"
    Public Const M2M As String = "M2M"
    Public Const DELINTRA As String = "DELINTRA"

    Public Const DealerID As String = "DEALER ID"
    Public Const MTMPL As String = "M2M+PL"
    Public Const UniqueIdentifier As String = "UNIQUE IDENTIFIER"
    Public Const CMPIndentifier As String = "CMP IDENTIFIER"
End Class
