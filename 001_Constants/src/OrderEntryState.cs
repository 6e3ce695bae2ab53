using System;

namespace Constants
{
    /// <summary>
    /// State of a cash order entry.
    /// </summary>
    public enum OrderEntryState
    {
        OrderFill,
        OrderModify,
        Modification,
        Arbitrage
    }
}
