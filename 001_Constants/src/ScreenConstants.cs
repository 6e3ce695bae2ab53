using System;

namespace Constants
{
    /// <summary>
    /// Screen ids of the list screens (the ids of the screens database and ScreenId.txt; 86 is
    /// the net position screen that 009 treats specially) and the user screen field servlets.
    /// </summary>
    public class ScreenConstants
    {
        public static Int32 MODE_THICK_CLIENT = 2;
        public static String PARAMROWCOUNT = "rowcount";
        public static String URL_PRE_EDIT_USER_SCREEN_FIELD = "PreEditUserScreenFields";
        public static String URL_EDIT_USER_SCREEN_FIELDS = "EditUserScreenFields";
        public static Int32 SCREEN_LIST_ORDER = 80;
        public static Int32 SCREEN_LIST_TRADES = 81;
        public static Int32 SCREEN_LIST_MARKETMOVEMENT = 82;
        public static Int32 SCREEN_LIST_MOSTACTIVEBYVALUE = 83;
        public static Int32 SCREEN_LIST_MOSTACTIVEBYVOLUME = 84;
        public static Int32 SCREEN_LIST_TOPGAINERS = 85;
        public static Int32 SCREEN_LIST_NETPOSITION = 86;
        public static Int32 SCREEN_LIST_TOPLOSERS = 87;
        public static Int32 SCREEN_LIST_TRADENETPOSITION = 88;
        public static Int32 SCREEN_LIST_BhavCopy = 89;
        public static Int32 SCREEN_MARGIN_SUMMARY = 90;
        public static Int32 SCREEN_MARGIN_DETAILS = 91;
        public static Int32 SCREEN_USER_STOCKS = 92;
        public static Int32 SCREEN_LIST_CONTRACTMARGIN = 93;
        public static Int32 SCREEN_LIST_TRADINGRIGHTS = 94;
        public static Int32 SCREEN_LIST_RIGHTLIMITS = 95;
    }
}
