using System;

namespace Constants
{
    /// <summary>
    /// Top gainers list servlet and request keys.
    /// </summary>
    public class TopGainerBean
    {
        public static String SERVLET_NAME_LIST_TOP_GAINERS = "ListTopGainers";
        public static String f_ExId = "exchangeid";
        public static String f_SegmentId = "segmentid";
        public static String f_Market = "market";
    }
}
