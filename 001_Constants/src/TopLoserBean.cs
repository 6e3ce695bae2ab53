using System;

namespace Constants
{
    /// <summary>
    /// Top losers list servlet and request keys.
    /// </summary>
    public class TopLoserBean
    {
        public static String SERVLET_NAME_LIST_TOP_LOSERS = "ListTopLosers";
        public static String f_ExId = "exchangeid";
        public static String f_SegmentId = "segmentid";
        public static String f_Market = "market";
    }
}
