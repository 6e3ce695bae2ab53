using System;

namespace Constants
{
    /// <summary>
    /// Mode of a cash order entry, compared with CashOrderEntry.Mode (MODES: 3 = Arbitrage).
    /// </summary>
    public enum OrderModes
    {
        ArbitrageMode = 3
    }
}
