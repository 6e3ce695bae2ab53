using System;

namespace Constants
{
    /// <summary>
    /// Most active by volume list servlet and request keys.
    /// </summary>
    public class MostActiveByVolumeBean
    {
        public static String SERVLET_NAME_LIST_MOSTACTIVE_BY_VOLUME = "ListMostActiveByVolume";
        public static String f_ExId = "exchangeid";
        public static String f_SegmentId = "segmentid";
        public static String f_Market = "market";
    }
}
