using System;

namespace Constants
{
    /// <summary>
    /// Risk management servlets and request keys.
    /// </summary>
    public class RmsConstants
    {
        public static String URL_MARGIN_SUMMARY = "MarginSummary";
        public static String URL_MARGIN_DETAILS = "MarginDetails";
        public static String PARAMTURNOVERSUMMARYKEY = "turnoversummarykey";
    }
}
