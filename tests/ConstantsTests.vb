' Placeholder until the reply parser lands: the order book tells a modification from a cancellation by these codes.
Public Class ConstantsTests
    <Fact>
    Public Sub OrderTransactionCodesDiffer()
        Assert.NotEqual(Constants.Orders.ORDER_MODIFICATION_TRANSCODE, Constants.Orders.ORDER_CANCELLATION_TRANSCODE)
    End Sub
End Class
