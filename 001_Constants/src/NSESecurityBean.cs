using System;

namespace Constants
{
    /// <summary>
    /// NSE columns of the Securities table.
    /// </summary>
    public class NSESecurityBean
    {
        public static String f_Token = "NSCToken";
        public static String f_BoardLotQuantity = "NSCBoardLotQuantity";
        public static String f_TickSize = "NSCTickSize";
    }
}
