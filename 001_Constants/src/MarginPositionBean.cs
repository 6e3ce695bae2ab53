using System;

namespace Constants
{
    /// <summary>
    /// Field names of the net position (margin position) records.
    /// </summary>
    public class MarginPositionBean
    {
        public static String f_Identifier = "MPIdentifier";
    }
}
