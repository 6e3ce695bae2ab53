using System;

namespace Constants
{
    /// <summary>
    /// Field names of a rights and limits record.
    /// </summary>
    public class RightLimitBean
    {
        public static String f_Id = "RLID";
        public static String f_PfId = "RLPFID";
        public static String f_Exchange = "RLExchange";
        public static String f_Market = "RLMarket";
        public static String f_Segment = "RLSegment";
        public static String f_Type = "RLType";
        public static String f_UserLevel = "RLUserLevel";
    }
}
