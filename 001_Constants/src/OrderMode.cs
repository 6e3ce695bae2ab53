using System;

namespace Constants
{
    /// <summary>
    /// Mode of a derivatives order entry.
    /// </summary>
    public enum OrderMode
    {
        Normal,
        BasketOrder,
        RMS_Administrator,
        Add,
        Modify,
        Confirmation,
        Amend,
        Save
    }
}
