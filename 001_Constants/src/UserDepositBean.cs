using System;

namespace Constants
{
    /// <summary>
    /// User deposit request keys.
    /// </summary>
    public class UserDepositBean
    {
        public static String f_Segment = "UDSegment";
        public static String f_DepositLevel = "UDDepositLevel";
        public static String f_Category = "UDCategory";
    }
}
