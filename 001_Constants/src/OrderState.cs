using System;

namespace Constants
{
    /// <summary>
    /// State of a derivatives order entry.
    /// </summary>
    public enum OrderState
    {
        NO_STATE,
        SENT_TO_ROUTER,
        ORDER_CONFIRMED
    }
}
