' The member of the login details that the order legs read.
Partial Public Class UtilitiesHelper

    Partial Public Class UtilityLoginDetails
        ''' <summary>
        ''' True when the logged-in user places institutional orders (the login reply's
        ''' InstitutionalOrders flag); the order legs preset their institutional-client choice from it
        ''' (004 BuySellCashControl.PopulateControls.vb:176, BuySellFuturesControl.PopulateControls.vb:165).
        ''' </summary>
        Public Property InstitutionalClient As Boolean
    End Class

End Class
