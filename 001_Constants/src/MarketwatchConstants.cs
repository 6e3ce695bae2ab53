/*
 * Lists the seven arbitrage market watch request names, covering list, pre-add, pre-edit, add,
 * edit, and the token edit and delete, plus the key that carries a market watch field count.
 */
using System;

namespace Constants
{
    /// <summary>
    /// Market watch servlets and request keys.
    /// </summary>
    public class MarketwatchConstants
    {
        public static String URL_LIST_ARBITRAGE_MARKET_WATCH = "ListArbitrageMarketWatch";
        public static String URL_PRE_ADD_ARBITRAGE_MARKET_WATCH = "PreAddArbitrageMarketWatch";
        public static String URL_PRE_EDIT_ARBITRAGE_MARKET_WATCH = "PreEditArbitrageMarketWatch";
        public static String URL_ADD_ARBITRAGE_MARKET_WATCH = "AddArbitrageMarketWatch";
        public static String URL_EDIT_ARBITRAGE_MARKET_WATCH = "EditArbitrageMarketWatch";
        public static String URL_EDIT_ARBITRAGE_MARKET_WATCH_TOKENS = "EditArbitrageMarketWatchTokens";
        public static String URL_DELETE_ARBITRAGE_MARKET_WATCH_TOKENS = "DeleteArbitrageMarketWatchTokens";
        /// <summary>
        /// Unlike the mixed-case request names above, this key is all lower case.
        /// </summary>
        public static String PARAMNUMBEROFMARKETWATCHFIELDS = "numberofmarketwatchfields";
    }
}
