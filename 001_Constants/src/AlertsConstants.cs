using System;

namespace Constants
{
    /// <summary>
    /// Alert request keys.
    /// </summary>
    public class AlertsConstants
    {
        public static String PARAMROWCOUNT = "rowcount";
    }
}
