using System;

namespace Constants
{
    /// <summary>
    /// Market movement (security by quarter) list servlet and request keys.
    /// </summary>
    public class SecurityByQuarterBean
    {
        public static String SERVELET_NAME_LIST_SECURITY_BY_QUARTER = "ListSecurityByQuarter";
        public static String f_ExId = "exchangeid";
        public static String f_SegmentId = "segmentid";
        public static String f_Market = "market";
        public static String f_Token = "token";
    }
}
