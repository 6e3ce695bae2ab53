using System;

namespace Constants
{
    /// <summary>
    /// Mode of a cash order entry.
    /// </summary>
    public enum OrderModes
    {
        AddMode,
        ArbitrageMode,
        QueryMode
    }
}
