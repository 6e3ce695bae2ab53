/*
 * Names the nine columns of an order or trade message: its id, back office id, exchange, market
 * and segment ids, buy or sell side, message type, message text and row state.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Columns of the local OrderTradeMessages table.
    /// </summary>
    public class OrderTradeMessages
    {
        public static String f_OTMID = "OTMID";
        public static String f_OTMUSBackOfficeId = "OTMUSBackOfficeId";
        public static String f_OTMExchangeId = "OTMExchangeId";
        public static String f_OTMMarketId = "OTMMarketId";
        public static String f_OTMSegmentId = "OTMSegmentId";
        public static String f_OTMBuySell = "OTMBuySell";
        public static String f_OTMMessageType = "OTMMessageType";
        public static String f_OTMMessage = "OTMMessage";
        public static String f_OTMRowState = "OTMROWSTATE";
    }
}
