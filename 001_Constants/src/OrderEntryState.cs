using System;

namespace Constants
{
    /// <summary>
    /// State of a cash order entry, compared with the entry's state (1 validation required,
    /// 2 send for confirmation, 3 entered) and with a derivatives entry's mode (2 edit, 3 arbitrage).
    /// </summary>
    public enum OrderEntryState
    {
        OrderFill = 1,
        OrderModify = 2,
        Modification = 2,
        Arbitrage = 3
    }
}
