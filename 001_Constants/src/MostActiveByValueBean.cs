using System;

namespace Constants
{
    /// <summary>
    /// Most active by value list servlet and request keys.
    /// </summary>
    public class MostActiveByValueBean
    {
        public static String SERVLET_NAME_LIST_MOSTACTIVE_BY_VALUE = "ListMostActiveByValue";
        public static String f_ExId = "exchangeid";
        public static String f_SegmentId = "segmentid";
        public static String f_Market = "market";
    }
}
