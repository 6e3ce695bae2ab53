/*
 * Holds the five mark-to-market percentage request names, list through delete, and the twelve
 * field names of one percentage record, including its level, exchange, market, segment, order
 * type, category, warning and cut-off values.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Mark-to-market percentage servlets and record field names.
    /// </summary>
    public class MTMPercentage
    {
        public static String SERVLET_VIEW_MTMPERCENTAGE = "ListMTMPercentage";
        public static String SERVLET_ADD_MTMPERCENTAGE = "AddMTMPercentage";
        public static String SERVLET_EDIT_MTMPERCENTAGE = "EditMTMPercentage";
        public static String SERVLET_PRE_EDIT_MTMPERCENTAGE = "PreEditMTMPercentage";
        public static String SERVLET_DELETE_MTMPERCENTAGE = "DeleteMTMPercentage";
        public static String f_MTMPID = "MTMPID";
        /// <summary>
        /// This key and the row state key are written fully in upper case, unlike the mixed-case
        /// keys beside them, so match their text exactly.
        /// </summary>
        public static String f_MTMPUSId = "MTMPUSID";
        public static String f_MTMPPFID = "MTMPPFID";
        public static String f_MTMPLevel = "MTMPLevel";
        public static String f_MTMPExchangeId = "MTMPExchangeId";
        public static String f_MTMPMarketId = "MTMPMarketId";
        public static String f_MTMPSegmentId = "MTMPSegmentId";
        public static String f_MTMPOrderType = "MTMPOrderType";
        public static String f_MTMPCategory = "MTMPCategory";
        public static String f_MTMPWarningPercents = "MTMPWarningPercents";
        public static String f_MTMPCutOffPercent = "MTMPCutOffPercent";
        public static String f_RowState = "MTMPROWSTATE";
    }
}
