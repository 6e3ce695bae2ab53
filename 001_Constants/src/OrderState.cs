using System;

namespace Constants
{
    /// <summary>
    /// State of a derivatives order entry, compared with DerivativesOrderEntry.OrderEntryState
    /// (1 validation required, 2 sent for confirmation, 3 order entered).
    /// </summary>
    public enum OrderState
    {
        NO_STATE = 1,
        SENT_TO_ROUTER = 2,
        ORDER_CONFIRMED = 3
    }
}
