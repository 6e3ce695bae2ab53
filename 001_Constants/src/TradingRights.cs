/*
 * Holds the string names for trading rights as static fields: five servlet names (list, add,
 * pre-edit, edit and delete) and the field keys of a trading-right record. Other code reads them
 * by class name at run time, because they are static fields and not constants.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Trading rights servlets and record field names.
    /// </summary>
    public class TradingRights
    {
        public static String SERVLET_NAME_LIST_TRADING_RIGHT = "ListTradingRights";
        public static String SERVLET_NAME_ADD_TRADING_RIGHT = "AddTradingRight";
        public static String SERVLET_NAME_EDIT_TRADING_RIGHT = "EditTradingRight";
        public static String SERVLET_NAME_PRE_EDIT_TRADING_RIGHT = "PreEditTradingRight";
        public static String SERVLET_NAME_DELETE_TRADING_RIGHT = "DeleteTradingRight";
        /// <summary>
        /// Every field key carries the TRG prefix, so f_Id here (TRGID) is a different key from
        /// UserAlertBean.f_Id (UAID), even though the member names match.
        /// </summary>
        public static String f_Id = "TRGID";
        public static String f_PfId = "TRGPFID";
        public static String f_Symbol = "TRGSymbol";
        public static String f_UserLevel = "TRGUserLevel";
        public static String f_Exchange = "TRGExchange";
        public static String f_Market = "TRGMarket";
        public static String f_Segment = "TRGSegment";
        public static String f_Permissions = "TRGPermissions";
        public static String f_Type = "TRGType";
    }
}
